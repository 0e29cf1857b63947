' Shows a modal dialog that opens a support ticket for one hardware item. The caller uses
' ShowDialogConDati, which stores the connection settings once, has the embedded
' OggettoApriChiamata control load the organization and hardware data, and blocks until the form
' closes. It then hands back the ticket number and year through ByRef arguments. When the user
' clicks to open the ticket, the handler copies the control's values into fields and asks for
' confirmation for each missing item that a registry setting flags. Only if every prompt is
' accepted does it call the stored-procedure wrapper to create the ticket.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.Registry

Public Class FormNuovaChiamata302

#Region " Dichiarazioni"

    ''' <summary>
    ''' Guards InizializzaControllo so its body runs only on the first call.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 0
    Private VersioneDataBase_internal As Version
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro

    ''' <summary>
    ''' The fields from here to SIDGruppoSupporto keep a snapshot of the control's values, copied at
    ''' click time, so the checks and the stored-procedure call use the same values.
    ''' </summary>
    Private SIDOrganizzazione As Guid

    Private AnnoRiferimento As Int32 = 0
    Private NumeroChiamata As Int64 = 0

    Private SIDPostazione As Guid
    Private SIDHardware As Guid

    Private NomeContatto As String = ""
    Private TelefonoContatto As String = ""
    Private EMailContatto As String = ""

    Private SIDGuasto As Guid
    Private NoteGuasto As String = ""

    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid

    Private SIDFlag1 As Guid
    Private NoteFlag1 As String = ""
    Private SIDFlag2 As Guid
    Private NoteFlag2 As String = ""
    Private SIDFlag3 As Guid
    Private NoteFlag3 As String = ""

    Private SIDGruppoSupporto As Guid

    ''' <summary>
    ''' These date formats are not used by this class; they are only passed on to the control in
    ''' CaricaDati.
    ''' </summary>
    Private FormatoDataOraLunga As String
    Private FormatoDataLunga As String

#End Region

    ''' <summary>
    ''' Stores the connection settings and creates the SP wrapper and the registry-key reader.
    ''' Because of the flag, any later call on the same instance does nothing, so the first server,
    ''' database and timeout stay in effect even if different values are passed.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version)

        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut
            Me.VersioneDataBase_internal = VersioneDatabase
            Me.LogiXSP_internal = New SP(ConnectionTimeOut)
            Me.ChiaviRegistro_internal = New ChiaviRegistro
        End If

    End Sub

    ''' <summary>
    ''' Order matters: InizializzaControllo must run first because CaricaDati reads the _internal
    ''' fields it sets. After ShowDialog returns, Chiamata is -1 on cancel, the stored-procedure
    ''' result after an attempt, or 0 if the form was closed before any attempt.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, _
                                 ByVal VersioneDB As Version, ByVal Organizzazione As Guid, ByVal Hardware As Guid, _
                                 ByRef Anno As Int32, ByRef Chiamata As Int64, ByVal LongDateTimeFormat As String, _
                                 ByVal LongDateFormat As String)

        InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)

        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat

        SIDOrganizzazione = Organizzazione
        SIDHardware = Hardware

        ' The registry setting controls whether the control warns when the object is under
        ' warranty; this class only passes it on.
        Me.OggettoApriChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                        VersioneDataBase_internal, SIDOrganizzazione, SIDHardware, _
                                        Me.ChiaviRegistro_internal.AperturaTicketAvvisaSeOggettoInGaranzia, _
                                        Me.FormatoDataOraLunga, Me.FormatoDataLunga)

        ' Blocks until Close runs or the user closes the window, so the two assignments below see
        ' the final state.
        Me.ShowDialog()

        Anno = Me.AnnoRiferimento
        Chiamata = Me.NumeroChiamata

    End Sub


    ''' <summary>
    ''' Localizes the captions and then sets the tab order: Help gets 0, Apri gets 1 and Annulla
    ''' gets 2.
    ''' </summary>
    Private Sub FormNuovaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GlobalizzaControlli()

        ' Ordine di tabulazione
        Dim i As Int32 = 0
        ButtonHelp.TabIndex = i : i += 1
        ButtonApriChiamata.TabIndex = i : i += 1
        ButtonAnnulla.TabIndex = i
    End Sub

    ''' <summary>
    ''' Replaces the form and button captions with localized resource strings; it is public, so it
    ''' can be called again to refresh them.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        With Me
            .Text = My.Resources.Apertura_di_un_ticket_di_supporto
            .ButtonApriChiamata.Text = My.Resources.Apri_ticket
            .ButtonAnnulla.Text = My.Resources.Annulla
        End With
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' -1 tells the caller the dialog was cancelled, which keeps it distinct from the default
        ' 0.
        NumeroChiamata = -1
        Me.Close()
    End Sub

    Private Sub ButtonApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamata.Click

        ' Verifica che i dati essenziali siano compilati,
        ' richiedendo conferma per quelli mancanti.

        Dim Continua As Boolean

        ' Reads every field from the control in one pass before validating, so the later checks do
        ' not query the control again.
        With Me.OggettoApriChiamata

            NomeContatto = .NomeContatto
            TelefonoContatto = .TelefonoContatto
            EMailContatto = .EMailContatto

            SIDGuasto = .SIDGuasto
            NoteGuasto = .NoteGuasto

            SIDFlag1 = .SIDFlag1
            NoteFlag1 = .NoteFlag1
            SIDFlag2 = .SIDFlag2
            NoteFlag2 = .NoteFlag2
            SIDFlag3 = .SIDFlag3
            NoteFlag3 = .NoteFlag3

            SIDContratto = .SIDContratto
            SIDCopertura = .SIDCopertura
            SIDPriorità = .SIDPriorità

            SIDGruppoSupporto = .SIDGruppoSupporto

        End With

        ' The warnings form a chain: each check runs only if the ones before it left Continua
        ' True. A prompt appears only when its registry key is on and the value is missing, and
        ' GUID_SISTEMA is treated as "not selected". If the key is off, the step passes silently.
        ' If the user answers No, every later check is skipped and the form stays open for
        ' editing.
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeCodiceGuastoMancante And SIDGuasto = GUID_SISTEMA Then
            If MsgBox(My.Resources.Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente, _
                      MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                Continua = True
            Else
                Continua = False
            End If
        Else
            Continua = True
        End If

        If Continua = True Then
            ' The priority check and the coverage check below both depend on the same registry
            ' key, AvvisaSeDatiContrattoIncompleti.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDPriorità = GUID_SISTEMA Then
                If MsgBox(My.Resources.Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If
        End If

        If Continua = True Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDCopertura = GUID_SISTEMA Then
                If MsgBox(My.Resources.Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If
        End If


        If Continua = True Then
            ' The name, phone and e-mail checks all depend on AvvisaSeDatiUtenteIncompleti; Trim
            ' makes a value of only spaces count as empty.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(NomeContatto) = "" Then
                If MsgBox(My.Resources.Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If
        End If

        If Continua = True Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(TelefonoContatto) = "" Then
                If MsgBox(My.Resources.Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If
        End If

        If Continua = True Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(EMailContatto) = "" Then
                If MsgBox(My.Resources.Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If
        End If

        If Continua = True Then
            ' This is the last step in the chain, where fault notes count as missing when they are
            ' empty after trimming.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti And Trim(NoteGuasto) = "" Then
                If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If
        End If

        If Continua = True Then

            ' Creates the ticket for the hardware object only. The slots this dialog does not fill
            ' get GUID_NULLO, empty strings, DATA_DUMMY or 0D, and the numeric zeros and False are
            ' passed as constants.
            LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                    False, _
                                                    SIDOrganizzazione, _
                                                    CShort(0), 0, _
                                                    TipoOggettoChiamata.OGGETTO_HARDWARE, _
                                                    SIDHardware, GUID_NULLO, _
                                                    NomeContatto, _
                                                    TelefonoContatto, _
                                                    EMailContatto, _
                                                    "", "", SIDGuasto, _
                                                    GUID_NULLO, GUID_NULLO, _
                                                    NoteGuasto, SIDContratto, _
                                                    SIDCopertura, SIDPriorità, _
                                                    GUID_NULLO, GUID_NULLO, _
                                                    SIDGruppoSupporto, _
                                                    GUID_NULLO, _
                                                    "", _
                                                    DATA_DUMMY, _
                                                    0D, _
                                                    SIDFlag1, NoteFlag1, _
                                                    SIDFlag2, NoteFlag2, _
                                                    SIDFlag3, NoteFlag3, _
                                                    Nothing, Nothing)

            ' The number and year are read back before the error check, so they are stored even
            ' when the procedure reports an error.
            Me.NumeroChiamata = LogiXSP_internal.NumeroChiamata
            Me.AnnoRiferimento = LogiXSP_internal.AnnoRiferimento

            ' On success, shows the number and year joined as "number-year" and closes the form.
            ' On error, shows the error text and leaves the form open so the user can correct the
            ' data and try again.
            If LogiXSP_internal.ErroreProcedura = False Then
                MsgBox(My.Resources.Chiamata_aperta_correttamente_con_il_numero & " " & Me.NumeroChiamata & "-" & Me.AnnoRiferimento & ".", _
                       MsgBoxStyle.Information, My.Resources.Nuova_chiamata)
                Me.Close()
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Has no Handles clause in this class; once the button is disabled, no code here enables it
    ''' again.
    ''' </summary>
    Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata()
        Me.ButtonApriChiamata.Enabled = False
    End Sub

    ''' <summary>
    ''' Opens the help file at the topic for opening a help-desk ticket, with this form as the
    ''' parent.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help30 As New LanleRix.StoredProcedures.Help35
        Dim ModuliCom As New LanleRix.ModuliComuni.ModuliComuni(CShort(30))
        ModuliCom.ShowHelp(Me, Help30.HelpFile, CStr(HelpNavigator.Topic), Help30.TPHelpDeskTicketApertura)
    End Sub

End Class

' A modal dialog that opens a new call for one hardware item. ShowDialogConDati stores the
' connection settings, loads the embedded OggettoApriChiamata control with the organization,
' hardware and registry-driven options, shows the form modally, and hands back the year and number
' through its ByRef arguments. The open button copies the control's values into the form's fields
' and asks for confirmation on each missing item that the registry keys flag. It then creates the
' call through the SP object and closes the form only on success. Cancel sets the number to -1,
' and the control can raise an event that disables the open button.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry

Public Class FormNuovaChiamata250

#Region "Dichiarazione variabili MODULO"

#Region "Inizializzazione controllo"
    ''' <summary>
    ''' Set once by InizializzaControllo and reused by every later step, so the connection settings,
    ''' the SP object and the registry keys stay the same for the life of this form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro
#End Region

    ''' <summary>
    ''' SIDOrganizzazione and SIDHardware come from the caller. The remaining values are copied from
    ''' OggettoApriChiamata when the open button is clicked, and AnnoRiferimento and NumeroChiamata
    ''' hold the result that ShowDialogConDati returns.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer
    Private NumeroChiamata As Long
    Private SIDPostazione As Guid
    Private SIDHardware As Guid
    Private NomeContatto As String
    Private TelefonoContatto As String
    Private EMailContatto As String
    Private SIDGuasto As Guid
    Private NoteGuasto As String
    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid
    Private SIDFlag1 As Guid
    Private NoteFlag1 As String
    Private SIDFlag2 As Guid
    Private NoteFlag2 As String
    Private SIDFlag3 As Guid
    Private NoteFlag3 As String
    Private SIDGruppoSupporto As Guid

#End Region

#Region "Inizializzazione controllo"

    Private Sub InizializzaControllo( _
        ByVal NomeServer As String, _
        ByVal NomeDatabase As String, _
        ByVal ConnectionTimeOut As Short, _
        ByVal VersioneDatabase As Version _
        )

        ' The flag makes initialization one-shot, so calling ShowDialogConDati again on the same
        ' instance keeps the first server, database and timeout and ignores the new arguments.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDataBase_internal = VersioneDatabase
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro
        End If

    End Sub

#End Region

    Public Sub ShowDialogConDati( _
        ByVal Server As String, _
        ByVal DataBase As String, _
        ByVal ConnTimeOut As Short, _
        ByVal VersioneDB As Version, _
        ByVal Organizzazione As Guid, _
        ByVal Hardware As Guid, _
        ByRef Anno As Integer, _
        ByRef Chiamata As Long _
        )

        ' Initialization must come first because CaricaDati reads the internal fields it fills,
        ' and ChiaviRegistro_internal would otherwise be Nothing.
        InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)
        SIDOrganizzazione = Organizzazione
        SIDHardware = Hardware

        OggettoApriChiamata.CaricaDati( _
            NomeServer_internal, _
            NomeDataBase_internal, _
            ConnectionTimeOut_internal, _
            VersioneDataBase_internal, _
            SIDOrganizzazione, _
            SIDHardware, _
            ChiaviRegistro_internal.AperturaTicketAvvisaSeOggettoInGaranzia, _
            ModuloInizio.ChiaviRegistro_public.FormatoDataOraLunga, _
            ModuloInizio.ChiaviRegistro_public.FormatoDataLunga)

        ' ShowDialog blocks until the form closes, so Anno and Chiamata are read only after one of
        ' the buttons or the window itself has closed it. If the window is closed without either
        ' button, they keep whatever the fields held, which is 0 on first use.
        Me.ShowDialog()
        Anno = AnnoRiferimento
        Chiamata = NumeroChiamata

    End Sub

    Private Sub ButtonAnnulla_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles ButtonAnnulla.Click

        ' -1 tells the caller that no call was created.
        NumeroChiamata = -1
        Me.Close()

    End Sub

    Private Sub ButtonApriChiamata_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles ButtonApriChiamata.Click

        ' Copying into fields first means the checks and the creation call below all work on one
        ' snapshot of the control's values.
        With OggettoApriChiamata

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

        Dim Procedi As Boolean

        ' The checks run as a chain. Each later check only runs while Procedi is still True, so
        ' answering No to any prompt skips all remaining prompts and the creation. When a registry
        ' key is off, its check is skipped. GUID_SISTEMA is the value treated here as not chosen.
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeCodiceGuastoMancante And SIDGuasto = GUID_SISTEMA Then
            If MsgBox(My.Resources.Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                Procedi = True
            Else
                Procedi = False
            End If
        Else
            Procedi = True
        End If

        If Procedi Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDPriorità = GUID_SISTEMA Then
                If MsgBox(My.Resources.Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Procedi = True
                Else
                    Procedi = False
                End If
            Else
                Procedi = True
            End If
        End If

        If Procedi Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDCopertura = GUID_SISTEMA Then
                If MsgBox(My.Resources.Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Procedi = True
                Else
                    Procedi = False
                End If
            Else
                Procedi = True
            End If
        End If

        If Procedi Then
            ' Trim turns Nothing into an empty string, so a contact name that is Nothing, blank,
            ' or only spaces all trigger this prompt.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(NomeContatto) = "" Then
                If MsgBox(My.Resources.Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Procedi = True
                Else
                    Procedi = False
                End If
            Else
                Procedi = True
            End If
        End If

        If Procedi Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(TelefonoContatto) = "" Then
                If MsgBox(My.Resources.Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Procedi = True
                Else
                    Procedi = False
                End If
            Else
                Procedi = True
            End If
        End If

        If Procedi Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(EMailContatto) = "" Then
                If MsgBox(My.Resources.Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Procedi = True
                Else
                    Procedi = False
                End If
            Else
                Procedi = True
            End If
        End If

        If Procedi Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti And Trim(NoteGuasto) = "" Then
                If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Procedi = True
                Else
                    Procedi = False
                End If
            Else
                Procedi = True
            End If
        End If

        If Procedi Then

            ' Only the values gathered by this form are passed. The other identifiers are filled
            ' with GUID_NULLO, empty strings, DATA_DUMMY or zero, and the object type is fixed to
            ' hardware.
            LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, 0, 0, TipoOggettoChiamata.OGGETTO_HARDWARE, SIDHardware, GUID_NULLO, NomeContatto, TelefonoContatto, EMailContatto, "", "", SIDGuasto, GUID_NULLO, GUID_NULLO, NoteGuasto, SIDContratto, SIDCopertura, SIDPriorità, GUID_NULLO, GUID_NULLO, SIDGruppoSupporto, GUID_NULLO, "", DATA_DUMMY, 0, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, Nothing, Nothing)

            ' The number and year are read from the SP object before the error check, so these
            ' fields are overwritten whether or not the procedure succeeded.
            NumeroChiamata = LogiXSP_internal.NumeroChiamata
            AnnoRiferimento = LogiXSP_internal.AnnoRiferimento

            If Not LogiXSP_internal.ErroreProcedura Then
                ' On success the message shows the number, a hyphen and then the year. For
                ' example, call 15 in year 24 would show "15-24". The form closes only in this
                ' branch, so after an error the user can correct the data and retry.
                MsgBox(My.Resources.Chiamata_aperta_correttamente_con_il_numero & " " & NumeroChiamata & "-" & AnnoRiferimento & ".", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Nuova_chiamata)
                Me.Close()
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

        End If

    End Sub

    Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata() Handles OggettoApriChiamata.DisabilitaAperturaChiamata

        ' Once disabled here, the open button is not re-enabled anywhere in this form.
        ButtonApriChiamata.Enabled = False

    End Sub

    Private Sub FormNuovaChiamata_Load( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
    ) Handles Me.Load

        Me.GlobalizzaControlli()

        ' Gives sequential tab stops 0 to 3: the call control, help, open, then cancel.
        Dim TabIndex As Integer = 0

        OggettoApriChiamata.TabIndex = TabIndex : TabIndex += 1
        ButtonHelp.TabIndex = TabIndex : TabIndex += 1
        ButtonApriChiamata.TabIndex = TabIndex : TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Apertura_ticket
        ButtonApriChiamata.Text = My.Resources.Apri_ticket
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim Help As New Help35
        Dim ModuloComune As New ModuliComuni.ModuliComuni(30)
        ' The help navigator is passed as a string produced by CStr on the enum value, together
        ' with the ticket-opening topic from Help35.
        ModuloComune.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPHelpDeskTicketApertura)

    End Sub

End Class

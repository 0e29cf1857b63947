' Opens a new support ticket for one hardware item of an organisation and hands the resulting year
' and call number back to the caller. ShowDialogConDati stores the connection settings once, loads
' the embedded OggettoApriChiamata control, shows the form modally and copies the result into its
' ByRef arguments after the form closes. The open button copies the entered data out of the
' control and runs a chain of yes/no warnings, each switched on by a registry key. If no warning
' is refused, the call is written through the SP wrapper: success closes the form, while failure
' shows SP's error text and keeps the form open. Cancel sets the call number to -1 before closing.
Imports LanleRix.StoredProcedures

Public Class FormNuovaChiamata301

#Region "Variabili di controllo inizializzate dal controllo contenitore"

    ''' <summary>
    ''' Guard flag for InizializzaControllo: once set, later initialisations on the same instance
    ''' are ignored and the first connection settings stay in force.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    ''' <summary>
    ''' Besides running the write, this SP instance carries the outcome of the last call
    ''' (NumeroChiamata, AnnoRiferimento, ErroreProcedura, DescrizioneErrore), which the open
    ''' handler reads right after writing.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro

#End Region


    ''' <summary>
    ''' Working copy of the ticket data: ShowDialogConDati sets the organisation and hardware, and
    ''' every other field is refreshed from OggettoApriChiamata on each click of the open button.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer
    ''' <summary>
    ''' Value returned to the caller: -1 after cancel, or the number SP reports after a write
    ''' attempt; closing the window any other way leaves it unchanged.
    ''' </summary>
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

    ''' <summary>
    ''' Stores the server, database, timeout and version, and builds the SP and registry-key objects
    ''' that the rest of the form depends on; the early exit makes repeated calls harmless but also
    ''' means they cannot change the settings.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                               ByVal NomeDatabase As String, _
                               ByVal ConnectionTimeOut As Short, _
                               ByVal VersioneDatabase As Version)

        If SwControlloInizializzato_internal = True Then
            Exit Sub
        End If
        SwControlloInizializzato_internal = True
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = VersioneDatabase
        LogiXSP_internal = New SP(ConnectionTimeOut)
        ChiaviRegistro_internal = New Registry.ChiaviRegistro
    End Sub

    ''' <summary>
    ''' Anno and Chiamata are outputs only; they are written after ShowDialog returns, so they
    ''' reflect whatever the button handlers left in AnnoRiferimento and NumeroChiamata.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, _
                                 ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Short, _
                                 ByVal VersioneDB As Version, _
                                 ByVal Organizzazione As Guid, _
                                 ByVal Hardware As Guid, _
                                 ByRef Anno As Integer, _
                                 ByRef Chiamata As Long)

        Call InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)

        SIDOrganizzazione = Organizzazione
        SIDHardware = Hardware

        ' CaricaDati reads the _internal fields, so InizializzaControllo must run first. The
        ' warranty-warning flag comes from this form's registry keys, while both date formats come
        ' from the shared keys in ModuloInizio.
        OggettoApriChiamata.CaricaDati(NomeServer_internal, _
                                       NomeDataBase_internal, _
                                       ConnectionTimeOut_internal, _
                                       VersioneDataBase_internal, _
                                       SIDOrganizzazione, _
                                       SIDHardware, _
                                       ChiaviRegistro_internal.AperturaTicketAvvisaSeOggettoInGaranzia, _
                                       ModuloInizio.ChiaviRegistro_public.FormatoDataOraLunga, _
                                       ModuloInizio.ChiaviRegistro_public.FormatoDataLunga)
        ' Blocks until the form closes through the open handler's success path, through cancel or
        ' through the window itself.
        Me.ShowDialog()

        ' Example: after cancel, Chiamata becomes -1 and Anno keeps the previous AnnoRiferimento,
        ' which is 0 on a fresh instance; after a successful write numbered 125, Chiamata becomes
        ' 125.
        Anno = AnnoRiferimento
        Chiamata = NumeroChiamata
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        NumeroChiamata = -1
        Me.Close()
    End Sub


    Private Sub ButtonApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamata.Click
        Dim SwApriChiamata As Boolean

        ' The snapshot is taken on every click, so corrections the user makes after refusing a
        ' warning are picked up on the next attempt.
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

NO_BREAK_1000:
        ' First of seven chained checks. Each later check runs only while SwApriChiamata is still
        ' True, so the first No skips the rest, writes nothing and leaves the form open for
        ' editing. GUID_SISTEMA marks a fault type that was not chosen.
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeCodiceGuastoMancante And (SIDGuasto = GUID_SISTEMA) Then
            If MsgBox(My.Resources.Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente, _
                      MsgBoxStyle.Question + _
                      MsgBoxStyle.YesNo, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwApriChiamata = True
            Else
                SwApriChiamata = False
            End If
        Else
            SwApriChiamata = True
        End If

NO_BREAK_1020:
        If SwApriChiamata Then
            ' Priority and coverage share the contract-data key: with it on and both missing, the
            ' user is asked twice, and a No on priority means coverage is never asked.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And (SIDPriorità = GUID_SISTEMA) Then
                If MsgBox(My.Resources.Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.Question + _
                          MsgBoxStyle.YesNo, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwApriChiamata = True
                Else
                    SwApriChiamata = False
                End If
            Else
                SwApriChiamata = True
            End If
        End If

NO_BREAK_1030:
        If SwApriChiamata Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And (SIDCopertura = GUID_SISTEMA) Then
                If MsgBox(My.Resources.Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.Question + _
                          MsgBoxStyle.YesNo, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwApriChiamata = True
                Else
                    SwApriChiamata = False
                End If
            Else
                SwApriChiamata = True
            End If
        End If

NO_BREAK_1055:
        If SwApriChiamata Then
            ' Name, phone and e-mail share the user-data key. Because Trim is applied, a value of
            ' only spaces, or Nothing, counts as missing. Example: with the key on, a name given
            ' and the phone blank, the phone prompt appears; Yes moves on to the e-mail check, No
            ' stops here.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And (Trim(NomeContatto) = "") Then
                If MsgBox(My.Resources.Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.Question + _
                          MsgBoxStyle.YesNo, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwApriChiamata = True
                Else
                    SwApriChiamata = False
                End If
            Else
                SwApriChiamata = True
            End If
        End If

NO_BREAK_1060:
        If SwApriChiamata Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And (Trim(TelefonoContatto) = "") Then
                If MsgBox(My.Resources.Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.Question + _
                          MsgBoxStyle.YesNo, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwApriChiamata = True
                Else
                    SwApriChiamata = False
                End If
            Else
                SwApriChiamata = True
            End If
        End If

NO_BREAK_1070:
        If SwApriChiamata Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And (Trim(EMailContatto) = "") Then
                If MsgBox(My.Resources.Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.Question + _
                          MsgBoxStyle.YesNo, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwApriChiamata = True
                Else
                    SwApriChiamata = False
                End If
            Else
                SwApriChiamata = True
            End If
        End If

NO_BREAK_1080:
        If SwApriChiamata Then
            ' The fault-notes check has its own key and is the last gate before the write.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti And (Trim(NoteGuasto) = "") Then
                If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.Question + _
                          MsgBoxStyle.YesNo, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwApriChiamata = True
                Else
                    SwApriChiamata = False
                End If
            Else
                SwApriChiamata = True
            End If
        End If

        ' Reached only if every enabled warning was absent or accepted. The call is always
        ' recorded as a hardware object tied to SIDHardware; fields this dialog does not collect
        ' are sent as GUID_NULLO, empty strings, 0 or DATA_DUMMY.
        If SwApriChiamata Then
            'Scrivo la nuova chiamata cliente
            LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, _
                                                            SIDOrganizzazione, _
                                                            0, _
                                                            0, _
                                                            TipoOggettoChiamata.OGGETTO_HARDWARE, _
                                                            SIDHardware, _
                                                            GUID_NULLO, _
                                                            NomeContatto, _
                                                            TelefonoContatto, _
                                                            EMailContatto, _
                                                            "", _
                                                            "", _
                                                            SIDGuasto, _
                                                            GUID_NULLO, _
                                                            GUID_NULLO, _
                                                            NoteGuasto, _
                                                            SIDContratto, _
                                                            SIDCopertura, _
                                                            SIDPriorità, _
                                                            GUID_NULLO, _
                                                            GUID_NULLO, _
                                                            SIDGruppoSupporto, _
                                                            GUID_NULLO, _
                                                            "", _
                                                            DATA_DUMMY, _
                                                            0, _
                                                            SIDFlag1, _
                                                            NoteFlag1, _
                                                            SIDFlag2, _
                                                            NoteFlag2, _
                                                            SIDFlag3, _
                                                            NoteFlag3, _
                                                            Nothing, _
                                                            Nothing)

            ' Number and year are read before ErroreProcedura is checked, so after a failure they
            ' hold whatever SP reports, and a later cancel still overwrites the number with -1.
            NumeroChiamata = LogiXSP_internal.NumeroChiamata
            AnnoRiferimento = LogiXSP_internal.AnnoRiferimento

            ' On success, the message ends with the number, a hyphen and the year, such as "125-"
            ' followed by the year, and closing then lets ShowDialogConDati return these values.
            If LogiXSP_internal.ErroreProcedura = False Then
                MsgBox(My.Resources.Chiamata_aperta_correttamente_con_il_numero & " " & CStr(NumeroChiamata) & "-" & CStr(AnnoRiferimento) & "." _
                    , MsgBoxStyle.Information, My.Resources.Nuova_chiamata)
                Me.Close()
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, _
                       MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Once the open button is disabled, the form can only be left through cancel, help or the
    ''' window's close box.
    ''' </summary>
    Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata()
        ButtonApriChiamata.Enabled = False
    End Sub

    ''' <summary>
    ''' Localises the texts, then sets the tab order 0 to 3: ticket control, help, open, cancel.
    ''' </summary>
    Private Sub FormNuovaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GlobalizzaControlli()

        Dim TabIndex As Integer = 0

        OggettoApriChiamata.TabIndex = TabIndex
        TabIndex += 1
        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        ButtonApriChiamata.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Public, so it can be called again from outside to refresh the caption and the open and
    ''' cancel texts; the help button's text is left as it is.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Apertura_ticket

        Me.ButtonApriChiamata.Text = My.Resources.Apri_ticket
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Uses the stored timeout, which is set before the form is shown by ShowDialogConDati, and
    ''' opens the ticket-opening topic. CStr turns the HelpNavigator value into its numeric text
    ''' rather than its name.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HD30 As New Help35
        Dim ModCom As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ModCom.ShowHelp(Me, HD30.HelpFile, CStr(HelpNavigator.Topic), HD30.TPHelpDeskTicketApertura)
    End Sub
End Class

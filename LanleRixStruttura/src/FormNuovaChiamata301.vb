' Collects the data for a new support ticket on one hardware item and creates it through the SP
' stored-procedure layer. ShowDialogConDati is the entry point: it creates the connection
' settings, the SP object and the registry keys, hands the organization, hardware and date formats
' to OggettoApriChiamata, shows the form modally and then returns the year and ticket number left
' in the fields. The open button copies the entered values out of OggettoApriChiamata, asks for
' confirmation on each missing item whose registry key is on, and then creates the ticket. The
' Load and Click handlers use LogiXSP and ChiaviRegistro, which exist only after
' InizializzaControllo has run, so the form has to be shown through ShowDialogConDati.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class FormNuovaChiamata301
    ''' <summary>
    ''' Set by InizializzaControllo so that the connection settings, the SP object and the registry
    ''' keys are set only on the first call; later calls on the same form keep the first server,
    ''' database and timeout, even if they pass different ones.
    ''' </summary>
    Dim SwControlloInizializzato As Boolean = False
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim ConnectionTimeOut As Int16 = 0      'Timeout in secondi
    Dim VersioneDataBase As System.Version
    Dim LogiXSP As SP
    Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro

    Dim SIDOrganizzazione As Guid
    Dim AnnoRiferimento As Int32 = 0
    ''' <summary>
    ''' Returned to the caller through ShowDialogConDati. It is filled from the procedure after a
    ''' create attempt and set to -1 by cancel. If the window is closed any other way, it keeps its
    ''' previous value, which is 0 on a fresh form.
    ''' </summary>
    Dim NumeroChiamata As Int64 = 0

    Dim SIDPostazione As Guid
    Dim SIDHardware As Guid

    Dim NomeContatto As String = ""
    Dim TelefonoContatto As String = ""
    Dim EMailContatto As String = ""

    Dim SIDGuasto As Guid
    Dim NoteGuasto As String = ""
    Dim SIDContratto As Guid
    Dim SIDPriorità As Guid
    Dim SIDCopertura As Guid

    Dim SIDFlag1 As Guid
    Dim NoteFlag1 As String = ""
    Dim SIDFlag2 As Guid
    Dim NoteFlag2 As String = ""
    Dim SIDFlag3 As Guid
    Dim NoteFlag3 As String = ""

    Dim SIDGruppoSupporto As Guid

    Dim FormatoDataOraLunga As String
    Dim FormatoDataLunga As String

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version)
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            Me.VersioneDataBase = VersioneDatabase

            ' The SP object gets only the timeout here; the server and database are passed again
            ' on each procedure call.
            LogiXSP = New SP(ConnectionTimeOut)

            ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        End If
    End Sub

    Public Overloads Sub ShowDialogConDati(ByVal Server As String, _
                                           ByVal DataBase As String, _
                                           ByVal ConnTimeOut As Int16, _
                                           ByVal VersioneDB As System.Version, _
                                           ByVal Organizzazione As Guid, _
                                           ByVal Hardware As Guid, _
                                           ByRef Anno As Int32, _
                                           ByRef Chiamata As Int64, _
                                           ByVal LongDateTimeFormat As String, _
                                           ByVal LongDateFormat As String)

        ' Must come first, because it creates ChiaviRegistro, which the CaricaDati call below
        ' reads.
        InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)

        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat

        SIDOrganizzazione = Organizzazione
        SIDHardware = Hardware

        ' The control receives the same connection settings, the organization, the hardware, the
        ' warranty-warning registry setting and both date formats before the form is shown.
        OggettoApriChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, SIDHardware, ChiaviRegistro.AperturaTicketAvvisaSeOggettoInGaranzia, FormatoDataOraLunga, FormatoDataLunga)

        ' Blocks until the form closes; the ByRef Anno and Chiamata arguments are written only
        ' afterwards, from whatever the button handlers left in the fields.
        Me.ShowDialog()

        Anno = AnnoRiferimento
        Chiamata = NumeroChiamata
    End Sub

    Private Sub FormNuovaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        Dim IndiceTab As Integer = 0
        ' Tab order: help 0, open 1, cancel 2.
        ButtonHelp.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        ButtonApriChiamata.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        ButtonAnnulla.TabIndex = IndiceTab
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Apertura_di_un_ticket_di_supporto

        ButtonApriChiamata.Text = My.Resources.Apri_ticket
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' A value of -1 tells the caller, through the Chiamata argument, that no ticket was
        ' opened.
        NumeroChiamata = -1
        Me.Close()
    End Sub

    Private Sub ButtonApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamata.Click
        Dim CiSonoErroriBloccanti As Boolean

        ' The values are copied into fields so that the checks and the procedure call below all
        ' work on one snapshot of the control's content.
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

        ' Each later check runs only while no earlier prompt has been answered No. The first No
        ' stops the chain, skips the save and leaves the form open for editing. Example: the
        ' contract key is on and the priority is missing; the user answers No, so the coverage,
        ' contact and notes prompts never appear and no ticket is created.
        If ChiaviRegistro.AperturaTicketAvvisaSeCodiceGuastoMancante And SIDGuasto = GUID_SISTEMA Then
            If MsgBox(My.Resources.Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                CiSonoErroriBloccanti = False
            Else
                CiSonoErroriBloccanti = True
            End If
        Else
            CiSonoErroriBloccanti = False
        End If
        If CiSonoErroriBloccanti = False Then
            ' Priority and coverage share the same registry key, so turning that key off silences
            ' both prompts.
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDPriorità = GUID_SISTEMA Then
                If MsgBox(My.Resources.Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    CiSonoErroriBloccanti = False
                Else
                    CiSonoErroriBloccanti = True
                End If
            Else
                CiSonoErroriBloccanti = False
            End If
        End If
        If CiSonoErroriBloccanti = False Then
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDCopertura = GUID_SISTEMA Then
                If MsgBox(My.Resources.Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    CiSonoErroriBloccanti = False
                Else
                    CiSonoErroriBloccanti = True
                End If
            Else
                CiSonoErroriBloccanti = False
            End If
        End If
        If CiSonoErroriBloccanti = False Then
            ' Trim makes a name made only of spaces count as missing; the phone, e-mail and notes
            ' checks below treat blanks the same way.
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(NomeContatto) = "" Then
                If MsgBox(My.Resources.Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    CiSonoErroriBloccanti = False
                Else
                    CiSonoErroriBloccanti = True
                End If
            Else
                CiSonoErroriBloccanti = False
            End If
        End If
        If CiSonoErroriBloccanti = False Then
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(TelefonoContatto) = "" Then
                If MsgBox(My.Resources.Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    CiSonoErroriBloccanti = False
                Else
                    CiSonoErroriBloccanti = True
                End If
            Else
                CiSonoErroriBloccanti = False
            End If
        End If
        If CiSonoErroriBloccanti = False Then
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(EMailContatto) = "" Then
                If MsgBox(My.Resources.Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    CiSonoErroriBloccanti = False
                Else
                    CiSonoErroriBloccanti = True
                End If
            Else
                CiSonoErroriBloccanti = False
            End If
        End If
        If CiSonoErroriBloccanti = False Then
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiGuastoIncompleti And Trim(NoteGuasto) = "" Then
                If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    CiSonoErroriBloccanti = False
                Else
                    CiSonoErroriBloccanti = True
                End If
            Else
                CiSonoErroriBloccanti = False
            End If
        End If

        If CiSonoErroriBloccanti = False Then
            ' Only the values collected from the control and the stored organization and hardware
            ' vary here; every other argument is a fixed literal or constant.
            LogiXSP.SPChiamataCreaOModifica(NomeServer, _
                                            NomeDataBase, _
                                            False, _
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

            ' Number and year are read before the error check, so they are taken from the SP
            ' object whether or not the procedure succeeded.
            NumeroChiamata = LogiXSP.NumeroChiamata
            AnnoRiferimento = LogiXSP.AnnoRiferimento

            If LogiXSP.ErroreProcedura = False Then
                ' The message shows the resource text, then the ticket number, a dash, the year
                ' and a final period.
                MsgBox(My.Resources.Chiamata_aperta_correttamente_con_il_numero & " " & NumeroChiamata & "-" & AnnoRiferimento & ".", _
                       MsgBoxStyle.Information, _
                       My.Resources.Nuova_chiamata)

                ' Closing only on success hands the new number and year to the caller through
                ' ShowDialogConDati.
                Me.Close()
            Else
                ' On failure the form stays open, so the user can correct the data and press the
                ' open button again.
                MsgBox(LogiXSP.DescrizioneErrore, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End If
        End If
    End Sub


    Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata()
        ButtonApriChiamata.Enabled = False
    End Sub


    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        'Gestione help in linea
        Dim ClsHelp30 As New LanleRix.StoredProcedures.Help35
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the ticket-opening topic that Help35 supplies.
        ModuliComuni.ShowHelp(Me, _
                              ClsHelp30.HelpFile, _
                              CStr(HelpNavigator.Topic), _
                              ClsHelp30.TPHelpDeskTicketApertura)
    End Sub


End Class

' Shows a modal dialog that gathers the shared data for opening tickets on several hardware items
' at once, then passes it all to FormNuovaChiamataMultiplaLog302. ShowDialogConDati stores the
' connection settings once, keeps the hardware list and progress bar, loads the embedded
' OggettoApriChiamataMultipla control and shows the form. When the user clicks to open the
' tickets, the control's values are copied into this form's fields. Up to four optional
' confirmation prompts then run, and if none is refused the form closes and the log dialog opens
' with the copied values. Cancelling sets NumeroChiamata to -1 and closes.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.Registry

Public Class FormNuovaChiamataMultipla302

    ''' <summary>
    ''' Guard for InizializzaControllo: once set, later calls keep the first server, database,
    ''' timeout and version values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer
    ''' <summary>
    ''' Set to -1 when the user cancels.
    ''' </summary>
    Private NumeroChiamata As Long
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Reference to the caller's list, kept as is and handed to both CaricaDati and the log dialog.
    ''' </summary>
    Private ListaSIDHardware As SortedList
    Private SwUsaContattoSpecificatoManualmente As Boolean = False
    Private TipoTelefonoPreferenziale As TipoTelefono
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
    Private SIDOperatoreDaAssegnare As Guid
    Private SwAssegnaChiamataDopoApertura As Boolean
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Stores the settings only on the first call, and creates the SP object with the timeout and
    ''' the ChiaviRegistro instance that the open-button checks read.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDataBase_internal = VersioneDatabase
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro()
        End If
    End Sub

    ''' <summary>
    ''' Only the references of the ByRef arguments are stored; the list and progress bar are not
    ''' copied.
    ''' </summary>
    Public Overloads Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, _
                                           ByRef ListaHardware As SortedList, ByRef ProgressBarCaricamento As ProgressBar)

        ' Must run before CaricaDati, which reads the _internal fields; without it they would
        ' still be Nothing or zero.
        InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)
        ListaSIDHardware = ListaHardware
        ProgressBarCaricamentoDati = ProgressBarCaricamento
        ' The long date-time format comes from the shared ModuloInizio.ChiaviRegistro_public, not
        ' from this form's own ChiaviRegistro instance.
        OggettoApriChiamataMultipla.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ListaSIDHardware, ModuloInizio.ChiaviRegistro_public.FormatoDataOraLunga)
        ShowDialog()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        NumeroChiamata = -1
        Me.Close()
    End Sub

    Private Sub ButtonApriChiamate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamate.Click

        Dim ProcediProxyServiziIP As Boolean

        ' Snapshot of the control's values, taken before the checks; the checks and the log dialog
        ' use these fields, not the control.
        With OggettoApriChiamataMultipla
            SwUsaContattoSpecificatoManualmente = .SwUsaContattoSpecificatoManualmente
            TipoTelefonoPreferenziale = .TipoTelefonoPreferenziale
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
            SwAssegnaChiamataDopoApertura = .SwAssegnaChiamataDopoApertura
        End With

        ' The operator SID is read from the Tag of the first selected row. If no row is selected,
        ' assignment after opening is turned off whatever the control said, and the SID becomes
        ' GUID_NULLO.
        If OggettoApriChiamataMultipla.GridOperatori.SelectedRows.Count > 0 Then
            SIDOperatoreDaAssegnare = OggettoApriChiamataMultipla.GridOperatori.SelectedRows.Item(0).Tag
        Else
            SwAssegnaChiamataDopoApertura = False
            SIDOperatoreDaAssegnare = GUID_NULLO
        End If

        ' A fault type equal to GUID_SISTEMA counts as not given. The prompt appears only when
        ' this setting is on; answering No stops the opening. With the setting off, the flag is
        ' set to True without asking.
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeCodiceGuastoMancante And SIDGuasto = GUID_SISTEMA Then
            '' Il tipo guasto non è stato specificato
            If MsgBox(My.Resources.Il_tipo_guasto_non_è_stato_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                ProcediProxyServiziIP = True
            Else
                ProcediProxyServiziIP = False
            End If
        Else
            ProcediProxyServiziIP = True
        End If

        ' Each later check runs only while the flag is still True, so the user sees prompts in
        ' order up to the first one answered No, and nothing after it.
        If ProcediProxyServiziIP Then
            ' Priority and coverage are both gated by the same contract-data setting, so turning
            ' it off skips both prompts.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDPriorità = GUID_SISTEMA Then
                '' La priorità non è stata specificata
                If MsgBox(My.Resources.La_priorità_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ProcediProxyServiziIP = True
                Else
                    ProcediProxyServiziIP = False
                End If
            Else
                ProcediProxyServiziIP = True
            End If
        End If

        If ProcediProxyServiziIP Then
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDCopertura = GUID_SISTEMA Then
                '' La copertura non è stata specificata
                If MsgBox(My.Resources.La_copertura_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ProcediProxyServiziIP = True
                Else
                    ProcediProxyServiziIP = False
                End If
            Else
                ProcediProxyServiziIP = True
            End If
        End If

        If ProcediProxyServiziIP Then
            ' Trim makes notes that hold only spaces count as empty; Trim of Nothing also gives
            ' "", so missing notes trigger the prompt too.
            If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti And Trim(NoteGuasto) = "" Then
                '' Il guasto non è indicato
                If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ProcediProxyServiziIP = True
                Else
                    ProcediProxyServiziIP = False
                End If
            Else
                ProcediProxyServiziIP = True
            End If
        End If


        If ProcediProxyServiziIP Then

            ' Close is called before the log dialog is shown; every value it needs was already
            ' copied into fields, so the call does not depend on this form's control.
            Dim apricamultipla As New FormNuovaChiamataMultiplaLog302

            Me.Close()

            apricamultipla.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                             ListaSIDHardware, SwUsaContattoSpecificatoManualmente, TipoTelefonoPreferenziale, NomeContatto, _
                                             TelefonoContatto, EMailContatto, _
                                             SIDGuasto, NoteGuasto, _
                                             SIDContratto, SIDCopertura, SIDPriorità, _
                                             SIDGruppoSupporto, SwAssegnaChiamataDopoApertura, SIDOperatoreDaAssegnare, _
                                             SIDFlag1, NoteFlag1, _
                                             SIDFlag2, NoteFlag2, _
                                             SIDFlag3, NoteFlag3, _
                                             ProgressBarCaricamentoDati)
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' once the modal log dialog returns.
            apricamultipla.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Blocks ticket opening by disabling the open button; nothing in this form re-enables it.
    ''' </summary>
    Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata()
        ButtonApriChiamate.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies the localized texts first, then sets the tab order 0 to 3: embedded control, help,
    ''' open, cancel.
    ''' </summary>
    Private Sub FormNuovaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        ' Inizializza l'ordine del tab index del controllo Forms.ApriChiamata.
        Dim NumeroTabOrder As Integer = 0

        Me.OggettoApriChiamataMultipla.TabIndex = NumeroTabOrder
        NumeroTabOrder += 1

        Me.ButtonHelp.TabIndex = NumeroTabOrder
        NumeroTabOrder += 1

        Me.ButtonApriChiamate.TabIndex = NumeroTabOrder
        NumeroTabOrder += 1

        Me.ButtonAnnulla.TabIndex = NumeroTabOrder

    End Sub

    ''' <summary>
    ''' Reads the captions from the resources, so they follow the current UI culture; being public,
    ''' it can be called again to refresh them.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Apertura_ticket_multipli
        Me.ButtonApriChiamate.Text = My.Resources.Apri_ticket
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Opens the help file at the ticket-opening topic given by Help35, with the Topic navigator
    ''' passed as a string.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim objhTicket As New Help35()
        ' Richiama l'help in linea.
        Dim objModuliComuni As New ModuliComuni.ModuliComuni(30)
        objModuliComuni.ShowHelp(Me, objhTicket.HelpFile, CStr(HelpNavigator.Topic), objhTicket.TPHelpDeskTicketApertura)
    End Sub

End Class

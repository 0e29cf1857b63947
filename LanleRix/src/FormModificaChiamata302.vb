' Modal dialog for viewing and editing one call, hosted in the OggettoModificaChiamata control.
' ShowDialogConDati stores the connection settings and the call's identity in fields, loads the
' control and shows the form modally. The Back and Forward buttons move the selection in the
' caller's grid and reload from each row's Tag. OK and Apply write through
' SP.SPChiamataCreaOModifica and fall back to SPChiamataModificaPropria on error 1001, then
' refresh the list window's row. The control's OggettoModificato flag, raised by its
' ValoriDaModificare event, drives the discard prompts on navigation and on close.
Imports LanleRix.Forms.ModificaChiamata302
Imports LanleRix.StoredProcedures
Public Class FormModificaChiamata302
    ''' <summary>
    ''' Connection settings are set once in ShowDialogConDati and reused for every load, save and
    ''' stored-procedure call; the three call-identity fields below change when the user navigates.
    ''' </summary>
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Short
    Dim VersioneDataBase As Version
    Dim SIDOrganizzazione As Guid
    Dim AnnoRiferimento As Integer
    Dim NumeroChiamata As Long
    ''' <summary>
    ''' Grid and list window belong to the caller. The grid's selected row is both the navigation
    ''' cursor and the row index passed to LeggiRigaTabellaChiamate.
    ''' </summary>
    Dim GrigliaChiamate As DataGridView
    Dim FinestraElencoChiamate300 As FormElencoChiamateEreditato300
    Dim ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Entry point that callers must use instead of plain ShowDialog, because every handler depends
    ''' on the fields set here. FinestraElenco may be Nothing for a standalone edit. The method
    ''' blocks until the dialog closes.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, _
                 ByVal DataBase As String, _
                 ByVal ConnTimeOut As Short, _
                 ByVal VersioneDB As Version, _
                 ByVal Organizzazione As Guid, _
                 ByVal Anno As Integer, _
                 ByVal Numero As Long, _
                 ByRef Griglia As DataGridView, _
                 ByRef FinestraElenco As FormElencoChiamateEreditato300, _
                 ByRef ProgressBarMDI As ProgressBar) _
                 As Boolean

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        SIDOrganizzazione = Organizzazione
        AnnoRiferimento = Anno
        NumeroChiamata = Numero
        GrigliaChiamate = Griglia
        FinestraElencoChiamate300 = FinestraElenco
        ProgressBarCaricamentoDati = ProgressBarMDI

        ' Without a list window the Back and Forward buttons are hidden, so the grid is walked
        ' only when a list window was supplied.
        If FinestraElencoChiamate300 Is Nothing = True Then
            ButtonAvanti.Visible = False
            ButtonIndietro.Visible = False
        End If

        ' Data is loaded before ShowDialog, so the control is filled when the form's Load event
        ' runs inside ShowDialog.
        OggettoModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
        ShowDialog()
        ' OK and a successful Apply reset the flag to False. True is therefore returned only when
        ' the dialog closed with edits still pending, after the user chose to discard them.
        Return OggettoModificaChiamata.OggettoModificato
    End Function

    Private Sub FormModificaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        'Impostiamo i TAB Index in sequenza
        Dim ValoreTabIndex As Integer = 0
        ' Tab indexes are assigned in a running sequence: the control gets 0 and the buttons
        ' follow in the listed order, so ButtonApplica ends at 11. To reorder, move lines rather
        ' than editing numbers.
        OggettoModificaChiamata.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonHelp.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonSalva.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonSalvaEInvia.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonStampaChiamata.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonLogModifiche.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonLogSospensioni.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonIndietro.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonAvanti.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonOK.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonAnnulla.TabIndex = ValoreTabIndex : ValoreTabIndex = ValoreTabIndex + 1
        ButtonApplica.TabIndex = ValoreTabIndex
        ' Runs after CaricaDati, so the dialog opens unmodified whatever happened to the flag
        ' during loading.
        OggettoModificaChiamata.OggettoModificato = False

    End Sub

    Sub GlobalizzaControlli()
        Text = My.Resources.Proprietà_chiamata

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica
    End Sub

    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim ProseguiConSpostamento As Boolean

        ' At the first row (index 0) the click does nothing. This also assumes the grid has a
        ' selected row.
        If GrigliaChiamate.SelectedRows(0).Index > 0 Then
            If OggettoModificaChiamata.OggettoModificato = True Then
                ' Yes discards the edits by clearing the flag and disabling Apply before the move.
                ' No leaves the record and the selection unchanged.
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ProseguiConSpostamento = True
                    OggettoModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                Else
                    ProseguiConSpostamento = False
                End If
            Else
                ProseguiConSpostamento = True
            End If

            If ProseguiConSpostamento = True Then
                ' Selecting the previous row makes it SelectedRows(0) in a single-selection grid.
                ' The next line relies on that. For example, with row 5 selected, row 4 becomes
                ' selected and its Tag is read.
                GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index - 1).Selected = True
                ' Each grid row's Tag must hold a PuntatoreOggettoTicket, which supplies the
                ' organisation, year and number of the call to load.
                PuntatoreOggettoTicket = GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index).Tag
                SIDOrganizzazione = PuntatoreOggettoTicket.SIDOrganizzazione
                AnnoRiferimento = PuntatoreOggettoTicket.AnnoRiferimento
                NumeroChiamata = PuntatoreOggettoTicket.NumeroChiamata
                ' CaricaDati reloads the record for the new identity, and CaricaControlli then
                ' refreshes what the control displays. Both steps are needed after navigation.
                OggettoModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
                OggettoModificaChiamata.CaricaControlli()
            End If
        End If
    End Sub

    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim ProseguiConSpostamento As Boolean

        ' Mirrors Back. With 10 rows the last index is 9, so at row 9 Forward does nothing.
        If GrigliaChiamate.SelectedRows(0).Index < GrigliaChiamate.Rows.Count - 1 Then
            If OggettoModificaChiamata.OggettoModificato = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ProseguiConSpostamento = True
                    OggettoModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                Else
                    ProseguiConSpostamento = False
                End If
            Else
                ProseguiConSpostamento = True
            End If

            If ProseguiConSpostamento = True Then
                GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index + 1).Selected = True
                PuntatoreOggettoTicket = GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index).Tag
                SIDOrganizzazione = PuntatoreOggettoTicket.SIDOrganizzazione
                AnnoRiferimento = PuntatoreOggettoTicket.AnnoRiferimento
                NumeroChiamata = PuntatoreOggettoTicket.NumeroChiamata
                OggettoModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
                OggettoModificaChiamata.CaricaControlli()
            End If
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' SP is built with the connection settings, and the server and database are passed again
        ' on each call.
        Dim SP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Full write of the call, with the object type fixed to hardware. Fields the dialog does
        ' not edit are passed as GUID_NULLO, empty strings, DATA_DUMMY, zero or Nothing. The other
        ' values are read from the control's current properties.
        SP.SPChiamataCreaOModifica(NomeServer, _
                              NomeDataBase, _
                              False, _
                              SIDOrganizzazione, _
                              AnnoRiferimento, _
                              NumeroChiamata, _
                              TipoOggettoChiamata.OGGETTO_HARDWARE, _
                              OggettoModificaChiamata.SIDHardware, _
                              ModuloInizio.GUID_NULLO, _
                              OggettoModificaChiamata.NomeContatto, _
                              OggettoModificaChiamata.TelefonoContatto, _
                              OggettoModificaChiamata.EMailContatto, _
                              "", _
                              "", _
                              OggettoModificaChiamata.SIDGuasto, _
                              ModuloInizio.GUID_NULLO, _
                              ModuloInizio.GUID_NULLO, _
                              OggettoModificaChiamata.NoteGuasto, _
                              OggettoModificaChiamata.SIDContratto, _
                              OggettoModificaChiamata.SIDCopertura, _
                              OggettoModificaChiamata.SIDPriorità, _
                              ModuloInizio.GUID_NULLO, _
                              ModuloInizio.GUID_NULLO, _
                              OggettoModificaChiamata.SIDGruppoSupporto, _
                              ModuloInizio.GUID_NULLO, _
                              "", _
                              ModuloInizio.DATA_DUMMY, _
                              Decimal.Zero, _
                              OggettoModificaChiamata.SIDFlag1, _
                              OggettoModificaChiamata.NoteFlag1, _
                              OggettoModificaChiamata.SIDFlag2, _
                              OggettoModificaChiamata.NoteFlag2, _
                              OggettoModificaChiamata.SIDFlag3, _
                              OggettoModificaChiamata.NoteFlag3, _
                              Nothing, _
                              Nothing)
        ' The flag is cleared before Close so that the Closing handler does not ask to discard
        ' edits that were just saved.
        If SP.ErroreProcedura = False Then
            OggettoModificaChiamata.OggettoModificato = False
            If FinestraElencoChiamate300 Is Nothing = False Then
                ' Refreshes only the list row at the current grid selection, using the stored year
                ' and number.
                FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
            End If
            Close()
        Else
            ' For error number 1001 only, the write is retried through SPChiamataModificaPropria.
            ' That call carries just the contact, fault and flag fields, not hardware, contract,
            ' coverage, priority or support group.
            If SP.NumeroErroreProcedura = 1001 Then
                SP.SPChiamataModificaPropria(NomeServer, NomeDataBase, False, _
                                                          SIDOrganizzazione, _
                                                          AnnoRiferimento, _
                                                          NumeroChiamata, _
                                                          OggettoModificaChiamata.NomeContatto, _
                                                          OggettoModificaChiamata.TelefonoContatto, _
                                                          OggettoModificaChiamata.EMailContatto, _
                                                          OggettoModificaChiamata.SIDGuasto, _
                                                          OggettoModificaChiamata.NoteGuasto, _
                                                          OggettoModificaChiamata.SIDFlag1, _
                                                          OggettoModificaChiamata.NoteFlag1, _
                                                          OggettoModificaChiamata.SIDFlag2, _
                                                          OggettoModificaChiamata.NoteFlag2, _
                                                          OggettoModificaChiamata.SIDFlag3, _
                                                          OggettoModificaChiamata.NoteFlag3)
                If SP.ErroreProcedura = False Then
                    OggettoModificaChiamata.OggettoModificato = False
                    If FinestraElencoChiamate300 Is Nothing = False Then
                        FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
                    End If
                    Close()
                Else
                    ' On failure the dialog stays open with the edits and the flag intact, so the
                    ' user can retry or cancel.
                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The SIDOrganizzazione parameter hides the field of the same name, so the field is set
    ''' through Me together with the year and number. Short and Integer widen into
    ''' the Integer and Long fields.
    ''' </summary>
    Private Sub OggettoModificaChiamata_SpostamentoSuAltraChiamataDaGenealogiaChiamate(ByVal SIDOrganizzazione As Guid, ByVal NuovoAnnoRiferimento As Short, ByVal NuovoNumeroChiamata As Integer) Handles OggettoModificaChiamata.SpostamentoSuAltraChiamataDaGenealogiaChiamate
        ' After this handler, OK, Apply, save, send and the list refresh all target the new call,
        ' while the grid selection stays on its previous row.
        Me.SIDOrganizzazione = SIDOrganizzazione
        NumeroChiamata = NuovoNumeroChiamata
        AnnoRiferimento = NuovoAnnoRiferimento
    End Sub

    ''' <summary>
    ''' Raised by the control when the user edits a value. It arms the discard prompts and enables
    ''' Apply.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriDaModificare() Handles OggettoModificaChiamata.ValoriDaModificare
        OggettoModificaChiamata.OggettoModificato = True
        ButtonApplica.Enabled = True
    End Sub

    ''' <summary>
    ''' Same write and fallback as OK, but the dialog stays open. Apply is disabled again once the
    ''' write succeeds.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        Dim SP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPChiamataCreaOModifica(NomeServer, _
                              NomeDataBase, _
                              False, _
                              SIDOrganizzazione, _
                              AnnoRiferimento, _
                              NumeroChiamata, _
                              TipoOggettoChiamata.OGGETTO_HARDWARE, _
                              OggettoModificaChiamata.SIDHardware, _
                              ModuloInizio.GUID_NULLO, _
                              OggettoModificaChiamata.NomeContatto, _
                              OggettoModificaChiamata.TelefonoContatto, _
                              OggettoModificaChiamata.EMailContatto, _
                              "", _
                              "", _
                              OggettoModificaChiamata.SIDGuasto, _
                              ModuloInizio.GUID_NULLO, _
                              ModuloInizio.GUID_NULLO, _
                              OggettoModificaChiamata.NoteGuasto, _
                              OggettoModificaChiamata.SIDContratto, _
                              OggettoModificaChiamata.SIDCopertura, _
                              OggettoModificaChiamata.SIDPriorità, _
                              ModuloInizio.GUID_NULLO, _
                              ModuloInizio.GUID_NULLO, _
                              OggettoModificaChiamata.SIDGruppoSupporto, _
                              ModuloInizio.GUID_NULLO, _
                              "", _
                              ModuloInizio.DATA_DUMMY, _
                              Decimal.Zero, _
                              OggettoModificaChiamata.SIDFlag1, _
                              OggettoModificaChiamata.NoteFlag1, _
                              OggettoModificaChiamata.SIDFlag2, _
                              OggettoModificaChiamata.NoteFlag2, _
                              OggettoModificaChiamata.SIDFlag3, _
                              OggettoModificaChiamata.NoteFlag3, _
                              Nothing, _
                              Nothing)

        If SP.ErroreProcedura = False Then
            ' The controls are reloaded first and the flag is cleared afterwards, so the flag ends
            ' False after a successful save whatever the reload does.
            OggettoModificaChiamata.CaricaControlli()
            OggettoModificaChiamata.OggettoModificato = False
            ButtonApplica.Enabled = False

            If FinestraElencoChiamate300 Is Nothing = False Then
                FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
            End If
        Else
            If SP.NumeroErroreProcedura = 1001 Then
                ' The fallback path clears the flag and disables Apply but does not call
                ' CaricaControlli, so the displayed values stay as typed.
                SP.SPChiamataModificaPropria(NomeServer, NomeDataBase, False, _
                                                          SIDOrganizzazione, _
                                                          AnnoRiferimento, _
                                                          NumeroChiamata, _
                                                          OggettoModificaChiamata.NomeContatto, _
                                                          OggettoModificaChiamata.TelefonoContatto, _
                                                          OggettoModificaChiamata.EMailContatto, _
                                                          OggettoModificaChiamata.SIDGuasto, _
                                                          OggettoModificaChiamata.NoteGuasto, _
                                                          OggettoModificaChiamata.SIDFlag1, _
                                                          OggettoModificaChiamata.NoteFlag1, _
                                                          OggettoModificaChiamata.SIDFlag2, _
                                                          OggettoModificaChiamata.NoteFlag2, _
                                                          OggettoModificaChiamata.SIDFlag3, _
                                                          OggettoModificaChiamata.NoteFlag3)

                If SP.ErroreProcedura = False Then
                    OggettoModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                    If FinestraElencoChiamate300 Is Nothing = False Then
                        FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
                    End If
                Else
                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs for every close, including Close from OK. OK clears the flag first, so the prompt
    ''' appears only when edits are pending. Setting Cancel to True keeps the form open.
    ''' </summary>
    Private Sub FormModificaChiamata_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If OggettoModificaChiamata.OggettoModificato = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' The control reports values that were already changed. Only the caller's list row is
    ''' refreshed, and the modified flag is left alone.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriGiàModificati() Handles OggettoModificaChiamata.ValoriGiàModificati
        If FinestraElencoChiamate300 Is Nothing = False Then
            FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim ObjHelp As New Help35
        Dim ObjModuliComuni As New ModuliComuni.ModuliComuni(30)

        ' Opens the help topic named by Help35 in the help file it exposes, with this form as
        ' owner.
        ObjModuliComuni.ShowHelp(Me, ObjHelp.HelpFile, HelpNavigator.Topic, ObjHelp.TPHelpDesk)
    End Sub

    Private Sub ButtonStampaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampaChiamata.Click
        OggettoModificaChiamata.StampaChiamata()
    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim ObjModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        ' Passes only the call's identity, so the control's unsaved edits are not included.
        ObjModuliComuni.SalvaOggettoChiamataXML250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
    End Sub

    Private Sub ButtonSalvaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvaEInvia.Click
        Dim ObjModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim outLook, outFile
        Dim FileDelTicket300 As String = ""
        Dim TitoloTicket As String = ""

        ' The check runs before any file is written, so nothing is produced when running elevated.
        If ObjModuliComuni.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' The title joins the ticket resource text, the number and the year with a hyphen. For
        ' example, NumeroChiamata 125 and AnnoRiferimento 3 give the resource text followed by "
        ' 125-3".
        TitoloTicket = My.Resources.Ticket & " " & NumeroChiamata & "-" & AnnoRiferimento

        ' The attachment file is written before the mail step, so it exists even if the mail step
        ' below fails.
        FileDelTicket300 = ObjModuliComuni.SalvaOggettoChiamataXMLPerAllegatoMail250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, TitoloTicket)

        ' Late-bound COM automation. A failure to create the application, the item or the
        ' attachment is caught and shown with the system's message.
        Try
            outLook = CreateObject("Outlook.application")

            Dim ivar As Short = Val(outLook.GetNameSpace("MAPI").Application.Version)

            outFile = outLook.createitem(0)
            With outFile
                .Subject = My.Resources.Invio_chiamata & ": " & TitoloTicket
                .Attachments.Add(FileDelTicket300, 1)
                ' The message is displayed for the user to complete and send. It is not sent
                ' automatically.
                .Display()
            End With
        Catch ErrorOutlook As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ErrorOutlook.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub OggettoModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoModificaChiamata.Load

    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        ' Both log buttons delegate to the control, which shows the log for the call it currently
        ' holds.
        OggettoModificaChiamata.MostraElencoModifiche()
    End Sub

    Private Sub ButtonLogSospensioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogSospensioni.Click
        OggettoModificaChiamata.MostraElencoSospensioni()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub
End Class

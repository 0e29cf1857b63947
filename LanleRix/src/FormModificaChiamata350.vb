' Edits a single call, keyed by organization, call type, reference year and number, inside a modal
' dialog. ShowDialogConDati stores the connection settings and key, has the embedded
' ControlloModificaChiamata load the data, shows the form and returns whether a save succeeded.
' When a list window and its grid are passed in, Back and Forward step through the grid rows; each
' row's Tag supplies the next key and the control is reloaded. The dirty flag, raised and cleared
' by the control's events, gates navigation and closing behind a confirmation. OK and Apply save
' through the control and then ask the list window to reread the selected row.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Public Class FormModificaChiamata350
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Guards InizializzaControllo so the server, database, timeout and ModuliComuni_internal are
    ''' assigned only on the first ShowDialogConDati call; later calls keep the first values even if
    ''' different arguments are passed.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Set by the control's ValoriModificati event and cleared by ValoriSalvati, a successful OK or
    ''' Apply, or a confirmed move; FormClosing and both navigation handlers read it to decide
    ''' whether to ask before discarding edits.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Return value of ShowDialogConDati: reset at each call and set True only when
    ''' SPChiamataModifica succeeds in OK or Apply, so it stays True even if later edits are
    ''' discarded.
    ''' </summary>
    Private SwTicketSalvato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' These four key fields identify the ticket on screen; navigation overwrites them, and saving,
    ''' XML export, mail and grid refresh all read them.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer


    ''' <summary>
    ''' The list's grid; its first selected row is treated as the current position, so every use
    ''' assumes at least one row is selected.
    ''' </summary>
    Private GrigliaTicket_internal As DataGridView
    ''' <summary>
    ''' When Nothing, the navigation buttons are hidden and no grid row is refreshed after saves or
    ''' status changes.
    ''' </summary>
    Private FinestraElencoTicket350_internal As FormElencoChiamateEreditato350

    ''' <summary>
    ''' Builds ModuliComuni_internal with the given timeout; later handlers use it to look up the
    ''' call type code.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut
            Me.ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Blocks in ShowDialog until the form closes, then reports whether any save succeeded during
    ''' that session.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByRef Griglia As DataGridView, ByRef FinestraElenco As FormElencoChiamateEreditato350) As Boolean
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        SwTicketSalvato_internal = False
        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        Me.SIDTipoChiamata_internal = SIDTipoChiamata
        Me.AnnoRiferimento_internal = AnnoRiferimento

        Me.NumeroChiamata_internal = NumeroChiamata
        Me.GrigliaTicket_internal = Griglia
        Me.FinestraElencoTicket350_internal = FinestraElenco

        ' Without a list window there is nothing to step through, so both navigation buttons are
        ' hidden instead of just disabled.
        If FinestraElencoTicket350_internal Is Nothing Then
            ButtonAvanti.Visible = False
            ButtonIndietro.Visible = False
        Else
            AttivaDisattivaBottoniSpostamento()
        End If


        ' Data is loaded before ShowDialog, so the form's Load handler runs afterwards and clears
        ' the control's modified state left by loading.
        ControlloModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Me.ShowDialog()
        Return SwTicketSalvato_internal

    End Function

    ''' <summary>
    ''' Runs for every close; OK clears the dirty flag before Me.Close, so a successful save closes
    ''' without a prompt, while answering No keeps the dialog open.
    ''' </summary>
    Private Sub FormModificaChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_e_proseguendo_le_modifiche_apportate_andrebbero_perse + ". " + My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub FormModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CurrentTabIndex As Integer

        GlobalizzaControlli()

        ' Assigns a sequential tab order, 0 for the edit control and 1 to 13 for the buttons, in
        ' the order listed.
        CurrentTabIndex = 0
        ControlloModificaChiamata.TabIndex = CurrentTabIndex
        ButtonHelp.TabIndex = CurrentTabIndex + 1
        ButtonSalva.TabIndex = CurrentTabIndex + 2
        ButtonSalvaEInvia.TabIndex = CurrentTabIndex + 3
        ButtonStampaChiamata.TabIndex = CurrentTabIndex + 4
        ButtonLogModifiche.TabIndex = CurrentTabIndex + 5
        ButtonLogSospensioni.TabIndex = CurrentTabIndex + 6
        ButtonLogLavorazioni.TabIndex = CurrentTabIndex + 7
        ButtonLogStatoEAssegnazioni.TabIndex = CurrentTabIndex + 8
        ButtonIndietro.TabIndex = CurrentTabIndex + 9
        ButtonAvanti.TabIndex = CurrentTabIndex + 10
        ButtonOK.TabIndex = CurrentTabIndex + 11
        ButtonAnnulla.TabIndex = CurrentTabIndex + 12
        ButtonApplica.TabIndex = CurrentTabIndex + 13

        ControlloModificaChiamata.OggettoModificato = False
    End Sub

    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_chiamata
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica


    End Sub

    ''' <summary>
    ''' Enables Back only when the selected index is above 0, and Forward only below the last index;
    ''' with 5 rows and index 4 selected, 4 &gt;= 4 disables Forward. Throws if no row is selected.
    ''' </summary>
    Sub AttivaDisattivaBottoniSpostamento()

        Dim CurrentRowIndex As Integer

        CurrentRowIndex = GrigliaTicket_internal.SelectedRows.Item(0).Index

        If CurrentRowIndex <= 0 Then
            Me.ButtonIndietro.Enabled = False
        Else
            Me.ButtonIndietro.Enabled = True
        End If

        If CurrentRowIndex >= GrigliaTicket_internal.Rows.Count - 1 Then
            Me.ButtonAvanti.Enabled = False
        Else
            Me.ButtonAvanti.Enabled = True
        End If

    End Sub

    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim ProseguiAzione As Boolean
        Dim CurrentRowIndex As Integer
        Dim PuntatoreAlTicket As PuntatoreOggettoTicket

        CurrentRowIndex = GrigliaTicket_internal.SelectedRows.Item(0).Index

        ' At the first row nothing moves, but the buttons are still refreshed at the end.
        If CurrentRowIndex > 0 Then
            Cursor = Cursors.WaitCursor

            ' Unsaved edits need confirmation; on Yes the dirty state is cleared everywhere so the
            ' new ticket starts clean and Apply is disabled.
            If SwValoriModificati_internal = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ProseguiAzione = True
                    SwValoriModificati_internal = False
                    ControlloModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                Else
                    ProseguiAzione = False
                End If
            Else
                ProseguiAzione = True
            End If

            If ProseguiAzione Then

                ' The previous row is selected before the current one is cleared, so the new row
                ' becomes the selection that later reads of SelectedRows.Item(0) use.
                GrigliaTicket_internal.Rows(CurrentRowIndex - 1).Selected = True
                GrigliaTicket_internal.Rows(CurrentRowIndex).Selected = False

                ' The row Tag is treated as a PuntatoreOggettoTicket; its key replaces the fields
                ' before reloading, so later saves and refreshes target the new ticket.
                PuntatoreAlTicket = GrigliaTicket_internal.Rows(CurrentRowIndex - 1).Tag
                Me.SIDOrganizzazione_internal = PuntatoreAlTicket.SIDOrganizzazione
                SIDTipoChiamata_internal = PuntatoreAlTicket.SIDTipoChiamata
                AnnoRiferimento_internal = PuntatoreAlTicket.AnnoRiferimento
                NumeroChiamata_internal = PuntatoreAlTicket.NumeroChiamata
                ControlloModificaChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            End If
            ' The cursor is restored whether the user confirmed the move or not.
            Cursor = Cursors.Default

        End If

        AttivaDisattivaBottoniSpostamento()

    End Sub

    ''' <summary>
    ''' Mirrors Back: with 5 rows and index 2 selected, 2 &lt; 4, so row 3 is selected and loaded.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim ProseguiAzione As Boolean
        Dim CurrentRowIndex As Integer
        Dim PuntatoreAlTicket As PuntatoreOggettoTicket


        CurrentRowIndex = GrigliaTicket_internal.SelectedRows.Item(0).Index

        If CurrentRowIndex < GrigliaTicket_internal.Rows.Count - 1 Then
            Cursor = Cursors.WaitCursor

            If SwValoriModificati_internal = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ProseguiAzione = True
                    SwValoriModificati_internal = False
                    ControlloModificaChiamata.OggettoModificato = False

                    ButtonApplica.Enabled = False
                Else
                    ProseguiAzione = False
                End If
            Else
                ProseguiAzione = True
            End If

            If ProseguiAzione Then

                GrigliaTicket_internal.Rows(CurrentRowIndex + 1).Selected = True
                GrigliaTicket_internal.Rows(CurrentRowIndex).Selected = False

                PuntatoreAlTicket = GrigliaTicket_internal.Rows(CurrentRowIndex + 1).Tag
                Me.SIDOrganizzazione_internal = PuntatoreAlTicket.SIDOrganizzazione
                SIDTipoChiamata_internal = PuntatoreAlTicket.SIDTipoChiamata
                AnnoRiferimento_internal = PuntatoreAlTicket.AnnoRiferimento
                NumeroChiamata_internal = PuntatoreAlTicket.NumeroChiamata

                ControlloModificaChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            End If
            Cursor = Cursors.Default
        End If

        AttivaDisattivaBottoniSpostamento()

    End Sub

    ''' <summary>
    ''' SPChiamataModifica reports whether the save succeeded; on False the form stays open with
    ''' edits and flags unchanged.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        If ControlloModificaChiamata.SPChiamataModifica Then
            ControlloModificaChiamata.OggettoModificato = False
            SwValoriModificati_internal = False
            SwTicketSalvato_internal = True

            'h Aggiorna griglia com'è...
            If FinestraElencoTicket350_internal IsNot Nothing Then
                ' Rereads the list row at the selected index using the current call type, year and
                ' number; the organization is not passed.
                FinestraElencoTicket350_internal.LeggiRigaTabellaChiamate(GrigliaTicket_internal.SelectedRows.Item(0).Index, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same save and refresh as OK, but the dialog stays open and Apply is disabled until the next
    ''' ValoriModificati event.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click

        If ControlloModificaChiamata.SPChiamataModifica Then
            SwTicketSalvato_internal = True
            ControlloModificaChiamata.OggettoModificato = False
            SwValoriModificati_internal = False

            'h Aggiorna griglia com'è...
            If FinestraElencoTicket350_internal IsNot Nothing Then
                FinestraElencoTicket350_internal.LeggiRigaTabellaChiamate(GrigliaTicket_internal.SelectedRows.Item(0).Index, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            End If
            ButtonApplica.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Uses a fresh ModuliComuni with a timeout of 30 rather than the stored one; only help display
    ''' is involved.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help As New LanleRix.StoredProcedures.Help35
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)

        ModuliComuni.ShowHelp(Me, Help.HelpFile, CStr(Windows.Forms.HelpNavigator.Topic), Help.TPHelpDesk)
    End Sub

    Private Sub ButtonStampaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampaChiamata.Click
        ControlloModificaChiamata.StampaSchedaTicket()
    End Sub


    ''' <summary>
    ''' Exports the current ticket to XML through a new ModuliComuni built with the stored timeout,
    ''' independent of any unsaved edits on screen.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        ModuliComuni.SalvaOggettoChiamataXML350(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Builds a mail item through late-bound COM automation of Outlook and shows it to the user
    ''' without sending it.
    ''' </summary>
    Private Sub ButtonSalvaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvaEInvia.Click
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim FileSalvato As String = ""
        Dim SoggettoEMail As String = ""
        Dim CodiceTipoChiamata As String = ""

        Dim objOutlook
        Dim objMail
        Dim VersioneDaUsare As Short

        ' When the process runs as administrator, a message is shown and nothing is saved or
        ' opened.
        If ModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        CodiceTipoChiamata = Me.ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal)
        ' Subject key is code-number-year; for code AB, number 15 and reference year 10 it reads
        ' the Ticket resource text followed by " AB-15-10".
        SoggettoEMail = My.Resources.Ticket + " " + CodiceTipoChiamata + "-" + CStr(NumeroChiamata_internal) + "-" + CStr(AnnoRiferimento_internal)

        ' The file is written before the Try, so errors while saving it are not caught by the
        ' handler below.
        FileSalvato = ModuliComuni.SalvaOggettoChiamataXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, SoggettoEMail)

        Try
            objOutlook = CreateObject("Outlook.application")
            VersioneDaUsare = Val(objOutlook.GetNameSpace("MAPI").Application.Version)

            ' createitem(0) requests a mail item; Attachments.Add attaches the saved file and
            ' Display opens it for the user to edit and send.
            objMail = objOutlook.createitem(0) 'mailItem
            objMail.Subject = My.Resources.Invio_chiamata + ": " + SoggettoEMail

            objMail.Attachments.Add(FileSalvato, 1)
            objMail.Display
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' A status change made inside the control refreshes the matching list row at once, without
    ''' waiting for OK or Apply.
    ''' </summary>
    Private Sub OggettoModificaChiamata_CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata) Handles ControlloModificaChiamata.CambiaStatoChiamata
        If FinestraElencoTicket350_internal IsNot Nothing Then
            FinestraElencoTicket350_internal.LeggiRigaTabellaChiamate(GrigliaTicket_internal.SelectedRows.Item(0).Index, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
        End If
    End Sub

    Private Sub OggettoModificaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloModificaChiamata.Load
    End Sub


    ''' <summary>
    ''' DoEvents lets the new cursor be painted before the control continues its long work; it also
    ''' processes any other pending input.
    ''' </summary>
    Private Sub ControlloModificaChiamata_MostraClessidra() Handles ControlloModificaChiamata.MostraClessidra
        Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub ControlloModificaChiamata_NascondiClessidra() Handles ControlloModificaChiamata.NascondiClessidra
        Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Marks the dialog dirty so closing and navigation will ask for confirmation, and enables
    ''' Apply.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriModificati() Handles ControlloModificaChiamata.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub

    ''' <summary>
    ''' The control saved its values itself, so there is nothing pending to confirm or apply.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriSalvati() Handles ControlloModificaChiamata.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
    End Sub

    ''' <summary>
    ''' Each log button shows a wait cursor only around the control's synchronous list display.
    ''' </summary>
    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoModifiche()
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonLogSospensioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogSospensioni.Click
        Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoSospensioni()
        Cursor = Cursors.Default
    End Sub


    Private Sub ButtonLogLavorazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogLavorazioni.Click
        Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoLavorazioni()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so no event in this class triggers it.
    ''' </summary>
    Private Sub ButtonLogWorkinfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoWorkinfo()
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonLogStatoEAssegnazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogStatoEAssegnazioni.Click
        Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoLogStatoEAssegnazioni()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Empty handler; any closing behaviour of this button is not coded here.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    End Sub

End Class

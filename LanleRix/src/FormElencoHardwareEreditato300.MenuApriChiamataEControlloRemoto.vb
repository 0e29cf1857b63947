' Handles the hardware list's context-menu commands: opening support tickets for the selected
' rows, deleting an item, choosing visible columns, launching remote connections, and listing
' accessory hardware found in workstations of a chosen type. Most handlers read the selection from
' GrigliaDatiVB, whose row Tag holds a PuntatoreOggettoHardware carrying the organization and
' hardware SIDs. Some handlers copy those SIDs into form-level fields before calling
' AggiornaRigaTabellaHardware or the asset tree in PuntatoreAsset, because the later calls read
' the fields rather than the row. Database checks go through an SP instance built with the form's
' connection timeout, and the accessory search opens a new instance of this same form to show its
' results.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura

Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico

#Region "Dichiarazione variabili di Modulo"

#End Region

#Region "Gestione Menu contestuale"

    ''' <summary>
    ''' Opens a ticket for the selected hardware: a single row goes through the single-call dialog
    ''' after an open-ticket check, while other selections go through the multiple-call dialog once
    ''' all rows share one organization. Risposta starts as Yes, so any path that never asks the
    ''' user proceeds unless it sets Risposta to No.
    ''' </summary>
    Private Sub MenuStripHardwareApriChiamata_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareApriChiamata.Click

        ' All four dialogs are created up front even though each click uses at most two of them.
        Dim FinestraNuovaChiamata250 As New FormNuovaChiamata250
        Dim FinestraNuovaChiamata301 As New FormNuovaChiamata301
        Dim FinestraModificaChiamata300 As New FormModificaChiamata300
        Dim FinestraNuovaChiamataMultipla300 As New FormNuovaChiamataMultipla300
        Dim Risposta As DialogResult = DialogResult.Yes
        Dim CodiceChiamata As Integer
        Dim NumeroChiamata As Long
        Dim NumeroChiamateAperte As Integer = 0
        Dim SP As SP

        SP = New SP(ConnectionTimeOut_internal)

        Dim Indice, NumeroRigheSelezionate As Integer
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        Dim SwOrganizzazioniDiverse As Boolean = False

        NumeroRigheSelezionate = GrigliaDatiVB.SelectedRows.Count
        ' ListaSIDHardware is form state shared with the multiple-call dialog, so it is rebuilt
        ' from scratch on every click to drop rows from an earlier selection.
        ListaSIDHardware.Clear()

        Dim SIDOrganizzazionePrimoOggetto As Guid

        For Indice = 0 To NumeroRigheSelezionate - 1
            ' Keys are the selection positions as strings ("0", "1", ...), which is why later
            ' loops look entries up with Indice.ToString rather than by SID.
            ListaSIDHardware.Add(Indice.ToString, GrigliaDatiVB.SelectedRows(Indice).Tag)
        Next

        If NumeroRigheSelezionate = 1 Then
            ' The single-row path then uses the form-level SIDOrganizzazione, SIDHardware and
            ' location SIDs, not the row Tag, so it depends on the state present after this row
            ' refresh.
            AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows(0).Index)
            ' A blocked organization skips every check and forces Risposta to No, so no ticket
            ' dialog opens.
            If Not SP.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione) Then
                ' The result is not used here; the call is made only for whatever the SP method
                ' does when the organization is suspended.
                SP.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
                NumeroChiamateAperte = SP.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)
                ' The count drives the answer: -1 is treated as a failed lookup and cancels, 0
                ' proceeds silently, and any positive count asks the user.
                Select Case NumeroChiamateAperte
                    Case -1
                        Risposta = DialogResult.No
                    Case 0
                        Risposta = DialogResult.Yes
                    Case Is > 0
                        ' Only the wording differs: one open ticket uses the singular message,
                        ' while for example 3 builds the plural message with "3" inserted between
                        ' the two resource strings.
                        If NumeroChiamateAperte = 1 Then
                            Risposta = MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
                        Else
                            Risposta = MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già + " " + CStr(NumeroChiamateAperte) + " " + My.Resources.Resources.Ticket_aperti.ToLower + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
                        End If
                End Select
            Else
                Risposta = DialogResult.No
            End If
            If Risposta = DialogResult.Yes Then
                ' The wait cursor is set on the MDI main window because MostraHardware works on
                ' the shared asset tree, which may take time to load and select the item.
                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                PuntatoreAsset.MostraHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
                FinestraMDIMain_global.Cursor = Cursors.Default
                PuntatoreAsset.Focus()
                ' Both values are reset to zero so that a NumeroChiamata still at zero after the
                ' dialog means no call was recorded.
                CodiceChiamata = 0
                NumeroChiamata = 0
                ' Database versions up to and including 3.0.0 use the older dialog; for example
                ' 3.0.0 opens FormNuovaChiamata250 and 3.0.1 opens FormNuovaChiamata301.
                If VersioneDataBase_internal <= New Version(3, 0, 0) Then
                    FinestraNuovaChiamata250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, SIDHardware, CodiceChiamata, NumeroChiamata)
                Else
                    FinestraNuovaChiamata301.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, SIDHardware, CodiceChiamata, NumeroChiamata)
                End If
                ' A positive NumeroChiamata after the dialog indicates a call was created, and
                ' only then is the user offered the edit dialog to complete it.
                If NumeroChiamata > 0 Then
                    Risposta = MsgBox(My.Resources.Resources.Vuoi_completare_la_chiamata, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Apertura_ticket)
                    If Risposta = DialogResult.Yes Then
                        ' The edit dialog receives the CodiceChiamata and NumeroChiamata returned
                        ' by the creation dialog, so it opens the same call that was just created.
                        FinestraModificaChiamata300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, CodiceChiamata, NumeroChiamata, Nothing, Nothing, ProgressBarCaricamentoDati)
                    End If
                End If
            End If
        Else
            ' Any selection count other than one lands here; the first entry's organization is the
            ' reference every other entry is compared with.
            PuntatoreOggettoHardware = CType(ListaSIDHardware("0"), PuntatoreOggettoHardware)
            SIDOrganizzazionePrimoOggetto = PuntatoreOggettoHardware.SIDOrganizzazione
            ' The loop does not stop at the first mismatch; it only sets the flag, and one
            ' mismatch is enough to refuse the whole operation.
            For Indice = 0 To ListaSIDHardware.Count - 1
                PuntatoreOggettoHardware = CType(ListaSIDHardware(Indice.ToString), PuntatoreOggettoHardware)
                If SIDOrganizzazionePrimoOggetto <> PuntatoreOggettoHardware.SIDOrganizzazione Then SwOrganizzazioniDiverse = True
            Next
            If SwOrganizzazioniDiverse Then
                MsgBox(My.Resources.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni + ". " + My.Resources.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione + ".", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Resources.Apertura_ticket)
                Exit Sub
            End If
            ' A blocked organization ends the handler silently in this branch, with no message and
            ' no dialog.
            If Not SP.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazionePrimoOggetto) Then
                SP.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazionePrimoOggetto)
                For Indice = 0 To ListaSIDHardware.Count - 1
                    PuntatoreOggettoHardware = CType(ListaSIDHardware(Indice.ToString), PuntatoreOggettoHardware)
                    ' Each item's own organization and hardware SIDs are used, which all equal the
                    ' first organization after the check above.
                    NumeroChiamateAperte = SP.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)
                    ' Only a positive count triggers the question, so a -1 lookup result does not
                    ' stop the multiple case, unlike the single-row case above.
                    If NumeroChiamateAperte > 0 Then
                        Risposta = MsgBox(My.Resources.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Apertura_ticket)
                        ' One question covers the whole selection, so the loop stops at the first
                        ' item with open tickets.
                        Exit For
                    End If
                Next
                ' When no item had open tickets, Risposta is still the initial Yes and the
                ' multiple-call dialog opens directly.
                If Risposta = DialogResult.Yes Then
                    FinestraNuovaChiamataMultipla300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ListaSIDHardware, ProgressBarCaricamentoDati)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes the first selected hardware through the asset tree and removes its grid row only
    ''' when the tree reports the deletion succeeded.
    ''' </summary>
    Private Sub MenuStripHardwareElimina_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareElimina.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        Dim SwEliminato As Boolean

        ' Only the first selected row is used, even when several rows are selected.
        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        SIDHardware = PuntatoreOggettoHardware.SIDHardware
        SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione
        ' The row is refreshed after the two SIDs are copied into form fields, and
        ' LanciaEliminaHardware below reads those fields together with the location SIDs.
        AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows(0).Index)
        ' Deletion goes through PuntatoreAsset, so the structure panel is shown first when its
        ' toolbar button is unchecked.
        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        SwEliminato = PuntatoreAsset.LanciaEliminaHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
        PuntatoreAsset.Focus()
        ' When LanciaEliminaHardware returns False the grid keeps the row, so the list stays in
        ' step with what was actually deleted.
        If SwEliminato Then
            GrigliaDatiVB.Rows.Remove(GrigliaDatiVB.SelectedRows(0))
        End If
        ' The cursor is reset only after the row removal, so it stays busy across the whole delete
        ' and grid update.
        FinestraMDIMain_global.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lets the user choose visible columns and, when the dialog reports a change, saves the choice
    ''' and reloads the list.
    ''' </summary>
    Private Sub MenuStripHardwareColonneMostra_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareColonneGestisci.Click

        Dim FinestraGestioneColonne As New FormElencoGestioneColonne
        Dim Indice As Integer

        ' ShowDialogConDati is given the grid itself, so on True the grid's column Visible flags
        ' already hold the user's choice.
        If FinestraGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            For Indice = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Visibility is copied by column name into TabellaHardwareInterno, so every grid
                ' column name has to match a column known to that table.
                TabellaHardwareInterno.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
            Next
            ' The saved visibility is written before the reload, so CaricaTabellaHardwareAsincrona
            ' builds the list with the new column set.
            TabellaHardwareInterno.ScriviChiaveMostraColonne("")
            CaricaTabellaHardwareAsincrona()
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the column-management handler above: dialog, copy of each column's Visible
    ''' flag by name, save, asynchronous reload.
    ''' </summary>
    Private Sub MenuStripHardwareColonneNascondi_Click(sender As Object, e As EventArgs)

        Dim FinestraGestioneColonne As New FormElencoGestioneColonne
        Dim Indice As Integer

        If FinestraGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            For Indice = 0 To GrigliaDatiVB.Columns.Count - 1
                TabellaHardwareInterno.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
            Next
            TabellaHardwareInterno.ScriviChiaveMostraColonne("")
            CaricaTabellaHardwareAsincrona()
        End If

    End Sub

    ''' <summary>
    ''' Each built-in remote-control handler below creates a fresh OggettoControlloRemoto and passes
    ''' it the connection settings plus the first selected row's organization and hardware SIDs.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoTelnet_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoTelnet.Click

        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        ' Only the first selected row is used as the target host.
        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostTelnet(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    ''' <summary>
    ''' Same as the Telnet handler, but the connection goes through ConnettiHostHTTP.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTP_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoHTTP.Click

        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostHTTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    ''' <summary>
    ''' Same as the Telnet handler, but the connection goes through ConnettiHostHTTPS.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTPS_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoHTTPS.Click

        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostHTTPS(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    ''' <summary>
    ''' Same as the Telnet handler, but the connection goes through ConnettiHostFTP.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoFTP_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoFTP.Click

        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostFTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    ''' <summary>
    ''' Same as the Telnet handler, but the target is handed to ConnettiHostPING.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoPING_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoPING.Click

        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostPING(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    ''' <summary>
    ''' The twelve custom-connection handlers use the shared ArrayControlliRemoti_public entries
    ''' instead of a new object, and the array is zero-based, so menu item 01 uses index 0 and item
    ''' 12 uses index 11.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione01_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione01.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' The array entry must already exist when this menu item is clicked, since no object is
        ' created here.
        ArrayControlliRemoti_public(0).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione02_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione02.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 02 maps to array index 1.
        ArrayControlliRemoti_public(1).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione03_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione03.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 03 maps to array index 2.
        ArrayControlliRemoti_public(2).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione04_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione04.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 04 maps to array index 3.
        ArrayControlliRemoti_public(3).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione05_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione05.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 05 maps to array index 4.
        ArrayControlliRemoti_public(4).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione06_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione06.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 06 maps to array index 5.
        ArrayControlliRemoti_public(5).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione07_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione07.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 07 maps to array index 6.
        ArrayControlliRemoti_public(6).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione08_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione08.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 08 maps to array index 7.
        ArrayControlliRemoti_public(7).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione09_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione09.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 09 maps to array index 8.
        ArrayControlliRemoti_public(8).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione10_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione10.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 10 maps to array index 9.
        ArrayControlliRemoti_public(9).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione11_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione11.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 11 maps to array index 10.
        ArrayControlliRemoti_public(10).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione12_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoConnessione12.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ' Menu item 12 maps to array index 11.
        ArrayControlliRemoti_public(11).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

    End Sub

    ''' <summary>
    ''' Finds hardware items registered as accessories of the selected item's model and located in
    ''' workstations of a user-chosen type, then shows them in a new child list window. It reads the
    ''' model codes first, asks for the workstation type, builds a count query and a detail query,
    ''' and hands both to a new FormElencoHardwareEreditato300.
    ''' </summary>
    Private Sub MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim QuerySQL As String
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader
        Dim SwErroreLocale As Boolean
        Dim Messaggio As String
        Dim ZonaSQLSELECT, ZonaSQLFROM, ZonaSQLWHERE_INNERJOIN, ZonaSQLWHERE_SELECT As String
        Dim ZonaSQLORDERBY As String
        Dim TitoloReport As String
        Dim StringaHardwareCorrente As String
        ' Contenitore receives the workstation type picked in FormScegliTipoPostazione301, where
        ' -1 means the user cancelled.
        Dim Contenitore As Integer = 0
        Dim SwAnnullaOperazione As Boolean = False

        Dim SP As SP

        SP = New SP(ConnectionTimeOut_internal)
        ' Nothing is read or opened unless the user confirms the warning about a long-running
        ' list.
        If MsgBox(My.Resources.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
            PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
            SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione
            SIDHardware = PuntatoreOggettoHardware.SIDHardware
            ' The description must be generated before StringaHardwareCorrente is read on the next
            ' line, because that property holds the text built by this call and is used in the
            ' report title.
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)
            StringaHardwareCorrente = Icone_internal.StringaHardwareCorrente

            'Acquisisco i valori degli oggetti da ricercare

            ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' A failure to open sets SwErroreLocale and keeps the exception text in Messaggio,
            ' which the outer Else shows instead of the query path.
            Try
                ConnessioneSQL.Open()
            Catch ex As Exception
                SwErroreLocale = True
                Messaggio = ex.Message
            End Try
            If Not SwErroreLocale Then
                Try

                'Acquisisco i codici relativi agli oggetti della postazione

                QuerySQL = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
                QuerySQL += " from Hardware"
                QuerySQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                QuerySQL += "   and SIDHardware = @SIDHardware"
                ' This lookup is parameterized and returns the type, producer and model of the
                ' selected hardware, which become the filter for the accessory search.
                ComandoSQL = New SqlClient.SqlCommand(QuerySQL, ConnessioneSQL)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSQL.Parameters.AddWithValue("@SIDHardware", SIDHardware)
                Try
                    DataReader = ComandoSQL.ExecuteReader
                Catch ex As Exception
                    SwErroreLocale = True
                    Messaggio = ex.Message
                End Try
                If Not SwErroreLocale Then
                    With DataReader
                        ' GetGuid assumes all three columns are non-null; a missing row sets the
                        ' error flag and shows its own message, so the query-failure message
                        ' further down is not shown for it.
                        If .HasRows Then
                            .Read()
                            SIDTipoHardware = .GetGuid(0)
                            SIDProduttoreHardware = .GetGuid(1)
                            SIDModelloHardware = .GetGuid(2)
                        Else
                            SwErroreLocale = True
                            MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        ' The reader is closed before the next dialog; the Finally block checks
                        ' for Nothing before closing it again.
                        .Close()
                    End With

                    'Compongo e lancio vista

                    If Not SwErroreLocale Then

                        Dim FormScegliTipoPostazione301 As FormScegliTipoPostazione301

                        FormScegliTipoPostazione301 = New FormScegliTipoPostazione301
                        ' The dialog result is read before Dispose on the next line, and a
                        ' returned -1 cancels the rest of the search.
                        Contenitore = FormScegliTipoPostazione301.ShowDialogConDati()
                        FormScegliTipoPostazione301.Dispose()
                        If Contenitore = -1 Then SwAnnullaOperazione = True

                        If Not SwAnnullaOperazione Then

                            'Compongo la query SQL

                            ZonaSQLSELECT = "Select count(*) as NumeroRecord"
                            ZonaSQLSELECT += " from ModelliHardwareAccessori"

                            ' Despite its name, ZonaSQLFROM holds the full column list of the
                            ' detail query, which the new list window loads as its rows.
                            ZonaSQLFROM = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            ZonaSQLFROM += " Postazioni.SIDArea, Postazioni.SIDSito,"
                            ZonaSQLFROM += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            ZonaSQLFROM += " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            ZonaSQLFROM += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            ZonaSQLFROM += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            ZonaSQLFROM += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            ZonaSQLFROM += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            ZonaSQLFROM += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            ZonaSQLFROM += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            ZonaSQLFROM += " Hardware.DataUltimoAggiornamentoAutomatico, "
                            ZonaSQLFROM += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            ZonaSQLFROM += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            ZonaSQLFROM += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            ZonaSQLFROM += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            ZonaSQLFROM += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            ZonaSQLFROM += " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, IndirizzoIpv6,"
                            ZonaSQLFROM += " Hardware.Matricola, Hardware.SerialNumber,"
                            ZonaSQLFROM += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                            ZonaSQLFROM += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                            ZonaSQLFROM += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                            ZonaSQLFROM += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                            ZonaSQLFROM += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                            ZonaSQLFROM += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                            ZonaSQLFROM += " Postazioni.Contenitore"
                            ZonaSQLFROM += " from ModelliHardwareAccessori"

                            ' Hardware is matched on the accessory-side type, producer and model
                            ' columns, so each result row is a hardware item whose model is listed
                            ' as an accessory of the selected model.
                            ZonaSQLWHERE_INNERJOIN = " inner join Hardware"
                            ZonaSQLWHERE_INNERJOIN += "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                            ZonaSQLWHERE_INNERJOIN += "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
                            ZonaSQLWHERE_INNERJOIN += "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
                            ZonaSQLWHERE_INNERJOIN += "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
                            ZonaSQLWHERE_INNERJOIN += " inner join Organizzazioni"
                            ZonaSQLWHERE_INNERJOIN += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Because this join is inner, hardware whose SIDPostazione has no
                            ' matching row in Postazioni never appears in the result.
                            ZonaSQLWHERE_INNERJOIN += " inner join Postazioni"
                            ZonaSQLWHERE_INNERJOIN += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            ZonaSQLWHERE_INNERJOIN += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                            ' The filter uses the selected hardware's own organization, type,
                            ' producer and model codes read above; for example a chosen
                            ' Contenitore of 2 ends the clause with "and Postazioni.Contenitore =
                            ' 2".
                            ZonaSQLWHERE_SELECT = " where ModelliHardwareAccessori.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                            ZonaSQLWHERE_SELECT += "   and ModelliHardwareAccessori.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                            ZonaSQLWHERE_SELECT += "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
                            ZonaSQLWHERE_SELECT += "   and ModelliHardwareAccessori.SIDModelloHardware = '" + SIDModelloHardware.ToString + "'"
                            ZonaSQLWHERE_SELECT += "   and Postazioni.Contenitore = " + Contenitore.ToString

                            ' The count query is assembled as select plus joins plus filter, in
                            ' that order, so the SQL stays valid.
                            ZonaSQLSELECT = ZonaSQLSELECT + ZonaSQLWHERE_INNERJOIN + ZonaSQLWHERE_SELECT

                            ZonaSQLORDERBY = " order by Organizzazioni.DescrizioneOrganizzazione"

                            ' The detail query takes the same joins and filter followed by the
                            ' ORDER BY, so results come back sorted by organization description.
                            ZonaSQLFROM = ZonaSQLFROM + ZonaSQLWHERE_INNERJOIN + ZonaSQLWHERE_SELECT + ZonaSQLORDERBY

                            TitoloReport = My.Resources.Resources.Elenco_accessori_per + " " + StringaHardwareCorrente

                            ' The results open in a new MDI child of this same class rather than
                            ' replacing the current list.
                            Dim FinestraFigliaHardware As New FormElencoHardwareEreditato300
                            FinestraFigliaHardware.MdiParent = FinestraMDIMain_global

                            'Passo il puntatore all'oggetto Asset della MDIParent
                            If FinestraFigliaHardware.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ZonaSQLSELECT, ZonaSQLFROM, ProgressBarCaricamentoDati, TitoloReport, FinestraMDIMain_global.Asset1, False) Then
                                ' The rows are loaded asynchronously only when ShowNoDialogConDati
                                ' returns True, which it is given both queries, the title and the
                                ' main window's asset tree.
                                Call FinestraFigliaHardware.CaricaTabellaHardwareAsincrona()
                            End If
                        End If
                    End If
                Else
                    ' This message reports a failure of the model-code query itself, using the
                    ' exception text kept in Messaggio.
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                Finally
                    If DataReader IsNot Nothing Then DataReader.Close()
                    ' The connection is closed on every path after a successful open, including
                    ' errors and a cancelled workstation choice.
                    ConnessioneSQL.Close()
                End Try
            Else
                ' Reached only when the connection could not be opened, showing the exception text
                ' captured at that point.
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

#End Region

End Class

Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports Microsoft.Win32
Imports System.ComponentModel
Imports LanleRix.Struttura

Partial Public Class FormElencoTrasferimentiHardwareEreditato
    Inherits FormElencoTrasferimentiHardwareEreditatoGenerico

    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        'sotto windows 7 sembra che il right click modifichi anche la selezione, e questo ci porta a lavorare con i dati della 
        'riga precedentemente selezionata. quindi mettiamo enable a false tutte le voci del menù strip che è meglio non siano attive
        Dim EventArgsTraslata As Drawing.Point
        EventArgsTraslata.X = e.X
        EventArgsTraslata.Y = e.Y
        ' The mouse coordinates are copied into a Point so they can be passed to GetChildAtPoint.
        ' When a child control of the grid lies under the pointer, we leave here and the menu
        ' keeps the state set by the cell mouse down handler.
        If GrigliaDatiVB.GetChildAtPoint(EventArgsTraslata) IsNot Nothing Then Exit Sub	'potrebbe anche essere CurrentCell .. ma se è Nothing dà' errore

        'e riattiviamo solo se necessario
        MenuStripTrasferimentiHardwareTrova.Enabled = False
        ' Without a clicked row there is nothing to locate, so only the Trova items are disabled.
        ' Refresh, columns and layouts do not depend on a row.
        MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Enabled = False
        MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Enabled = False
        MenuStripTrasferimentiHardwareAggiorna.Enabled = True
        MenuStripTrasferimentiHardwareColonne.Enabled = True
        MenuStripTrasferimentiHardwareLayout.Enabled = True
        MenuStripTrasferimentiHardwareLayoutSalva.Enabled = True
        MenuStripTrasferimentiHardwareLayoutApplica.Enabled = True
        MenuStripTrasferimentiHardwareLayoutElimina.Enabled = True
    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        'seleziono anche la riga cliccata
        MyBase.Select()

        ' RowIndex is -1 for clicks on the column header, so this branch only runs for data rows.
        If e.RowIndex >= 0 Then
            ' Selecting the clicked row is what makes SelectedRows(0) in the Trova handlers refer
            ' to this row and not to the one selected before the click.
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            Dim TrasferimentoHardware As OggettoTrasferimentoHardware = GrigliaDatiVB.Rows(e.RowIndex).Tag
            MenuStripTrasferimentiHardwareTrova.Enabled = True
            ' A source area equal to ModuloInizio.GUID_SISTEMA leaves no source workstation to
            ' look up, so Trova > source stays disabled. The destination check below follows the
            ' same rule.
            If TrasferimentoHardware.SIDAreaDa = ModuloInizio.GUID_SISTEMA Then
                MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Enabled = False
            Else
                MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Enabled = True
            End If
            If TrasferimentoHardware.SIDAreaA = ModuloInizio.GUID_SISTEMA Then
                MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Enabled = False
            Else
                MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Enabled = True
            End If
            MenuStripTrasferimentiHardwareAggiorna.Enabled = True
            MenuStripTrasferimentiHardwareColonne.Enabled = True
            MenuStripTrasferimentiHardwareLayout.Enabled = True
            MenuStripTrasferimentiHardwareLayoutSalva.Enabled = True
            MenuStripTrasferimentiHardwareLayoutApplica.Enabled = True
            MenuStripTrasferimentiHardwareLayoutElimina.Enabled = True
        Else
            'sotto windows 7 sembra che il right click modifichi anche la selezione, e questo ci porta a lavorare con i dati della 
            'riga precedentemente selezionata. quindi mettiamo enable a false tutte le voci del menù strip che è meglio non siano attive
            'e riattiviamo solo se necessario
            MenuStripTrasferimentiHardwareTrova.Enabled = False
            MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Enabled = False
            MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Enabled = False
            MenuStripTrasferimentiHardwareAggiorna.Enabled = True
            MenuStripTrasferimentiHardwareColonne.Enabled = True
            MenuStripTrasferimentiHardwareLayout.Enabled = True
            MenuStripTrasferimentiHardwareLayoutSalva.Enabled = True
            MenuStripTrasferimentiHardwareLayoutApplica.Enabled = True
            MenuStripTrasferimentiHardwareLayoutElimina.Enabled = True
        End If
    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
        'aggiorno me stesso
        For Indice As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
            ' Every column's DisplayIndex is copied back into the table, not only the moved
            ' column's, and then the whole order is written out. This runs once for each
            ' DisplayIndexChanged event.
            TabellaTrasferimentiHardware_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name, GrigliaDatiVB.Columns(Indice).DisplayIndex)
        Next
        ' The order is written with an empty layout name, the same argument used after column
        ' management. Saving a named layout passes the name typed by the user.
        TabellaTrasferimentiHardware_internal.ScriviChiaveOrdineColonne("")
    End Sub

    Private Sub ContextMenuStripTrasferimentiHardware_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripTrasferimentiHardware.Opening
        ' The layout submenus are rebuilt every time the context menu opens, so layouts saved or
        ' deleted since the last opening are shown.
        CaricaSottomenùLayouts()
    End Sub

    Public Overrides Sub CaricaSottomenùLayouts()
        ' OpenSubKey returns Nothing when the Layouts key does not exist. That case is handled as
        ' having no layouts.
        Dim ChiaveLayout As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiHardware\Layouts", True)

        If ChiaveLayout IsNot Nothing Then
            Dim Layouts() As String = ChiaveLayout.GetSubKeyNames
            If Layouts.Length > 0 Then
                MenuStripTrasferimentiHardwareLayoutApplica.Enabled = True      'teoricamente è già true
                MenuStripTrasferimentiHardwareLayoutElimina.Enabled = True

                'preparo il menù a tendina APPLICA passando in rassegna tutti i layout
                MenuStripTrasferimentiHardwareLayoutApplica.DropDownItems.Clear()
                For Each SottoChiave In Layouts
                    ' The item text is the registry subkey name. MenuLayoutApplica_Click and
                    ' MenuLayoutElimina_Click read it back from sender.Text to know which layout
                    ' to use.
                    Dim VoceMenu As ToolStripMenuItem = MenuStripTrasferimentiHardwareLayoutApplica.DropDownItems.Add(SottoChiave)
                    AddHandler VoceMenu.Click, AddressOf MenuLayoutApplica_Click
                Next SottoChiave

                'preparo il menù a tendina ELIMINA passando in rassegna tutti i layout
                MenuStripTrasferimentiHardwareLayoutElimina.DropDownItems.Clear()
                For Each SottoChiave In Layouts
                    Dim VoceMenu As ToolStripMenuItem = MenuStripTrasferimentiHardwareLayoutElimina.DropDownItems.Add(SottoChiave)
                    AddHandler VoceMenu.Click, AddressOf MenuLayoutElimina_Click
                Next SottoChiave
            Else
                'abbiamo la chiave Layouts ma non trova nessun layout
                MenuStripTrasferimentiHardwareLayoutApplica.Enabled = False
                MenuStripTrasferimentiHardwareLayoutElimina.Enabled = False
            End If
            ChiaveLayout.Close()
        Else
            'non abbiamo neanche la chiave Layouts e quindi nessun layout
            MenuStripTrasferimentiHardwareLayoutApplica.Enabled = False
            MenuStripTrasferimentiHardwareLayoutElimina.Enabled = False
        End If
    End Sub

    Private Sub MenuStripTrasferimentiHardwareLayoutsSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwareLayoutSalva.Click
        Dim Layout As String = ""
        Dim LayoutsForm As New FormInserimentoNomeLayout
        Dim Risposta As DialogResult


        ' The name used for the registry writes below is the value of Layout after this call
        ' returns OK.
        If LayoutsForm.ShowDialogConDati(Layout) = DialogResult.OK Then
            'rispondo al dialogo non prima di aver controllato che non esista già
            If TabellaTrasferimentiHardware_internal.LayoutGiàPresente(Layout) Then
                ' MsgBox returns a MsgBoxResult, not a DialogResult. The comparison with
                ' DialogResult.Yes below still holds because both enums give Yes the value 6. The
                ' same applies in the Apply and Delete handlers.
                Risposta = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
            Else
                ' A name not yet present needs no overwrite confirmation, so it is treated as a
                ' Yes.
                Risposta = DialogResult.Yes
            End If

            If Risposta = DialogResult.Yes Then

                ' Both visibility and order are saved under the layout name, because applying a
                ' layout reads both back.
                TabellaTrasferimentiHardware_internal.ScriviChiaveMostraColonne(Layout)
                TabellaTrasferimentiHardware_internal.ScriviChiaveOrdineColonne(Layout)

                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Public Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is late bound here. Its Text is the layout subkey name set when the submenu was
        ' built.
        Dim SottoChiave As String = sender.text

        Dim Risposta As DialogResult
        Risposta = MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        If Risposta = DialogResult.Yes Then
            ' Visibility and order must be loaded before the header is rebuilt and the data
            ' reloaded, because both steps use the table's column settings.
            TabellaTrasferimentiHardware_internal.LeggiChiaveMostraColonne(SottoChiave)
            TabellaTrasferimentiHardware_internal.LeggiChiaveOrdineColonne(SottoChiave)
            AggiungiTestataTabellaTrasferimentiHardware()
            CaricaTabellaTrasferimentiHardwareAsincrona()
        End If
    End Sub

    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ChiaveLayouts As RegistryKey
        Dim SottoChiave As String
        Dim Errore As Boolean = False

        SottoChiave = sender.text

        Dim Risposta As DialogResult
        Risposta = MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        If Risposta = DialogResult.Yes Then
            ChiaveLayouts = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiHardware\Layouts", True)
            If ChiaveLayouts IsNot Nothing Then
                Try
                    ' DeleteSubKeyTree throws when the subkey is missing or cannot be removed. In
                    ' that case the message is shown, the success message is skipped, and the menu
                    ' is not reloaded.
                    ChiaveLayouts.DeleteSubKeyTree(SottoChiave)
                Catch Eccezione As Exception
                    Errore = True
                    MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ChiaveLayouts.Close()
            Else
                'semplicemente non esiste la chiave di layout, quindi non ho niente da cancellare
            End If
            ' When the Layouts key itself does not exist, Errore stays False. The success message
            ' and the menu reload still happen.
            If Not Errore Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                'aggiorno il menù layouts
                CaricaSottomenùLayouts()
            End If
        End If
    End Sub

    Private Sub MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Click
        Dim ServerTrovato As Boolean = False
        Dim Nodo As TreeNode
        ' We rely on a selected row. The Trova items are enabled only after a cell click has
        ' selected one, and the row Tag must hold an OggettoTrasferimentoHardware.
        Dim OggettoTrasferimentoHardware As OggettoTrasferimentoHardware = GrigliaDatiVB.SelectedRows(0).Tag

        'per trovare il server devo scandire la Struttura:  il componente Struttura conterrebbe un find..
        'il find potrebbe anche essere realizzato qui direttamente... anche se oggi non è la stessa 
        'informazione ... ogni nodo contiene nome server e nome dataase.. quindi entro nella root del 
        'treeview e trovo il nodo ggiusto .. poi gli faccio MostraPostazione
        Try
            ' An empty tree makes Nodes(0) throw. The exception is turned into Nothing, which is
            ' reported below as no connection present.
            Nodo = PuntatoreAsset.Albero.Nodes(0)
        Catch Eccezione As Exception
            Nodo = Nothing
        End Try
        ' The structure panel is shown if hidden, so that the tree can take focus and show the
        ' workstation.
        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset.Focus()
        If Nodo Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            'ora ciclo tra tutti gli ASSET o tutti i SERVER o tutti ? perchè ASSET=SERVER
            For Each Nodo In PuntatoreAsset.Albero.Nodes
                If UCase(Nodo.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(Nodo.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    ServerTrovato = True
                End If
            Next
            If ServerTrovato Then
                ' The wait cursor is set on the MDI parent while MostraPostazione runs.
                MdiParent.Cursor = Cursors.WaitCursor
                ' The source-side identifiers (the Da fields) are passed here. The destination
                ' handler passes the A fields with the same organization.
                PuntatoreAsset.MostraPostazione(NomeServer_internal, NomeDataBase_internal, OggettoTrasferimentoHardware.SIDOrganizzazione, OggettoTrasferimentoHardware.SIDAreaDa, OggettoTrasferimentoHardware.SIDSitoDa, OggettoTrasferimentoHardware.SIDBuildingDa, OggettoTrasferimentoHardware.SIDPianoDa, OggettoTrasferimentoHardware.SIDRoomDa, OggettoTrasferimentoHardware.SIDPostazioneDa)
                MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Click
        Dim ServerTrovato As Boolean = False
        Dim Nodo As TreeNode
        Dim OggettoTrasferimentoHardware As OggettoTrasferimentoHardware = GrigliaDatiVB.SelectedRows(0).Tag

        'per trovare il server devo scandire la Struttura:  il componente Struttura conterrebbe un find..
        'il find potrebbe anche essere realizzato qui direttamente... anche se oggi non è la stessa 
        'informazione ... ogni nodo contiene nome server e nome dataase.. quindi entro nella root del 
        'treeview e trovo il nodo ggiusto .. poi gli faccio MostraPostazione
        Try
            Nodo = PuntatoreAsset.Albero.Nodes(0)
        Catch Eccezione As Exception
            Nodo = Nothing
        End Try
        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset.Focus()
        If Nodo Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            'ora ciclo tra tutti gli ASSET o tutti i SERVER o tutti ? perchè ASSET=SERVER
            For Each Nodo In PuntatoreAsset.Albero.Nodes
                If UCase(Nodo.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(Nodo.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    ServerTrovato = True
                End If
            Next
            If ServerTrovato Then
                MdiParent.Cursor = Cursors.WaitCursor
                PuntatoreAsset.MostraPostazione(NomeServer_internal, NomeDataBase_internal, OggettoTrasferimentoHardware.SIDOrganizzazione, OggettoTrasferimentoHardware.SIDAreaA, OggettoTrasferimentoHardware.SIDSitoA, OggettoTrasferimentoHardware.SIDBuildingA, OggettoTrasferimentoHardware.SIDPianoA, OggettoTrasferimentoHardware.SIDRoomA, OggettoTrasferimentoHardware.SIDPostazioneA)
                MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub MenuStripTrasferimentiHardwareAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwareAggiorna.Click
        CaricaTabellaTrasferimentiHardwareAsincrona()
    End Sub

    Private Sub MenuStripTrasferimentiHardwareColonneGestisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwareColonneGestisci.Click
        Dim GestioneColonneForm As New FormElencoGestioneColonne

        ' When the dialog is confirmed, the grid's Visible flags become the table's
        ' SwMostraColonna values. They are then persisted and the data reloaded, so the grid and
        ' the stored settings agree.
        If GestioneColonneForm.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            'dopo aver lanciato la form di selezione delle colonne, aggiorno me stesso, in base alla conoscenza
            'che da GrigliaDati ho di mostracolonna
            For Indice As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
                TabellaTrasferimentiHardware_internal.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
            Next
            TabellaTrasferimentiHardware_internal.ScriviChiaveMostraColonne("")
            CaricaTabellaTrasferimentiHardwareAsincrona()
        End If
    End Sub

    Private Sub MenuStripTrasferimentiHardwareColonneNascondi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim GestioneColonneForm As New FormElencoGestioneColonne

        If GestioneColonneForm.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            'dopo aver lanciato la form di selezione delle colonne, aggiorno me stesso, in base alla conoscenza
            'che da GrigliaDati ho di mostracolonna
            For Indice As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
                TabellaTrasferimentiHardware_internal.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
            Next
            TabellaTrasferimentiHardware_internal.ScriviChiaveMostraColonne("")
            CaricaTabellaTrasferimentiHardwareAsincrona()
        End If
    End Sub

    Private Sub FormElencoTrasferimentiHardwareEreditato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' All visible texts come from the resources, so menu captions and the title follow the
    ''' resource language. This is called on Load.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_trasferimenti_per_oggetto

        Me.MenuStripTrasferimentiHardwareTrova.Text = My.Resources.Trova
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Text = My.Resources.Postazione_provenienza
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Text = My.Resources.Postazione_destinazione
        Me.MenuStripTrasferimentiHardwareAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripTrasferimentiHardwareColonne.Text = My.Resources.Colonne
        Me.MenuStripTrasferimentiHardwareColonneGestisci.Text = My.Resources.Gestisci
        Me.MenuStripTrasferimentiHardwareLayout.Text = My.Resources.Layout
        Me.MenuStripTrasferimentiHardwareLayoutSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripTrasferimentiHardwareLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripTrasferimentiHardwareLayoutElimina.Text = My.Resources.Elimina_layout
    End Sub
End Class

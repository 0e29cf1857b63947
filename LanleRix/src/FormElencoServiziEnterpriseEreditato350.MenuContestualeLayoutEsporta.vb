' Drives the context menu of the enterprise services list window. Each time the menu opens it
' shows or hides items, rewrites captions with the selection count, and rebuilds two submenus:
' other open windows on the same server, database and query type, and the column layouts saved as
' subkeys of a current-user registry key. The menu actions read the grid's selection, usually only
' the first selected row, whose Tag holds the organization and service SIDs. With those SIDs an
' action opens the properties dialog, locates the service in the structure tree, exports the
' object or the list query to XML, optionally attaches that file to a new Outlook mail draft, or
' opens a new window of this class filtered on the selected rows. Layout Save writes both the
' shown-column and column-order keys under one name; Apply reads both back, rebuilds the header
' and reloads the data.
Imports System.ComponentModel
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico


#Region " Proprietà della classe "







#End Region

#Region " References to controls having code to be joined There "


#End Region

#Region " Codice del form (parte completamente ereditata da FormElencoServiziEnterprise) "


    ''' <summary>
    ''' Runs each time the context menu opens. The "open ticket" item and its separator are hidden
    ''' when the virtual application setting equals LanleRixMonitorX_LanleRixLaunchX.
    ''' </summary>
    Private Sub ContextMenuStripServiziEnterprise_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ContextMenuStripServiziEnterprise.Opening
        '   appare solo se lancharx e' non in modalita' app virtuali
        If LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer_internal, Me.NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS Then
            ' Both the ticket item and its separator are hidden when the stored configuration
            ' equals SMALLBUSINESS; every other value shows them, so the pair is reset on every
            ' opening.
            Me.MenuStripServiziEnterpriseApriChiamata.Visible = False
            Me.MenuStripServiziEnterpriseFiller3.Visible = False
        Else
            Me.MenuStripServiziEnterpriseApriChiamata.Visible = True
            Me.MenuStripServiziEnterpriseFiller3.Visible = True
        End If
        ' Captions and submenus are refreshed only when the grid has rows; with an empty grid they
        ' keep whatever they held from the last opening.
        If GrigliaDatiVB.RowCount > 0 Then
            If GrigliaDatiVB.SelectedRows.Count > 0 Then
                Dim PuntatoreRowServiziEnterprise As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.SelectedRows(0).Tag
                ' The caption is rebuilt from scratch each opening, e.g. three selected rows give
                ' the Estrai resource, then " 3 ", then the lower-cased Elementi resource; exactly
                ' one row picks the singular Elemento instead.
                Me.MenuStripServiziEnterpriseEstrai.Text = My.Resources.Estrai
                Me.MenuStripServiziEnterpriseEstrai.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                ' The plural is chosen only for counts above one; the outer check already
                ' guarantees at least one selected row here.
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    Me.MenuStripServiziEnterpriseEstrai.Text &= My.Resources.Elementi.ToLower
                Else
                    Me.MenuStripServiziEnterpriseEstrai.Text &= My.Resources.Elemento.ToLower
                End If
                Me.MenuStripServiziEnterpriseApriChiamata.Text = My.Resources.Apri
                Me.MenuStripServiziEnterpriseApriChiamata.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    Me.MenuStripServiziEnterpriseApriChiamata.Text &= My.Resources.Tickets.ToLower
                Else
                    Me.MenuStripServiziEnterpriseApriChiamata.Text &= My.Resources.Ticket.ToLower
                End If
            End If
            ' Both submenus are rebuilt on every opening so they reflect windows opened or closed
            ' and layouts saved or deleted since the last time.
            CaricaSottomenuUnisciCon()
            CaricaSottomenuLayouts()
        End If
    End Sub


    Public Overrides Sub CaricaSottomenuUnisciCon()
        Dim TrovataAlmenoUnFinestra As Boolean = False
        ' Starts disabled and is enabled only on the first matching window; when nothing matches,
        ' earlier drop-down items are left in place but cannot be reached because the parent item
        ' stays disabled.
        Me.MenuStripServiziEnterpriseUnisciCon.Enabled = False
        '   carico il menu X con le finestre aperte che hanno il proprio puntatore struttura uguale a quella dell'oggetto selezionato
        For Each FineMDI As FormMDIChildGenerico In ModuloInizio.FinestraMDIMain_global.MdiChildren
            ' Window handles are compared so this window never lists itself as a merge target.
            If FineMDI.Handle <> Me.Handle Then    'escludo l'oggetto da cui ho invocato "Carica finestre attive nel menu"
                ' Server and database names match after trimming and upper-casing, so "SRV1 " and
                ' "srv1" count as the same server; the query type must be equal exactly.
                If FineMDI.NomeServer.Trim.ToUpper = Me.NomeServer_internal.Trim.ToUpper And FineMDI.NomeDatabase.Trim.ToUpper = Me.NomeDataBase_internal.Trim.ToUpper And FineMDI.TipoQuery = Me.TipoQuerySQL_internal Then
                    If TrovataAlmenoUnFinestra = False Then
                        TrovataAlmenoUnFinestra = True
                        Me.MenuStripServiziEnterpriseUnisciCon.Enabled = True
                        ' Clearing happens once, on the first match, so the list holds only
                        ' windows found in this pass instead of accumulating across openings.
                        Me.MenuStripServiziEnterpriseUnisciCon.DropDownItems.Clear()
                    End If
                    Dim NewMenuItem As ToolStripMenuItem = Me.MenuStripServiziEnterpriseUnisciCon.DropDownItems.Add(FineMDI.Text)
                    ' The window handle goes into Tag so MenuUnisciCon_Click can find the target
                    ' window again; the caption is the window's current title.
                    NewMenuItem.Tag = FineMDI.Handle
                    AddHandler NewMenuItem.Click, AddressOf MenuUnisciCon_Click
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Each layout is a subkey under
    ''' HKCU\Software\GarbeVo\Tabelle\TabellaServiziEnterprise\Layouts, the same key
    ''' MenuLayoutElimina_Click deletes from. A missing key or one with no subkeys disables both
    ''' Apply and Delete. Both drop-downs are filled from one array, so they list the same names in
    ''' the same order.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        ' The key is opened writable; when it does not exist the call yields Nothing and both
        ' layout items are disabled below.
        Dim KeyLayout As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaServiziEnterprise\Layouts", True)
        If KeyLayout IsNot Nothing Then
            Dim arrayNomi As String() = KeyLayout.GetSubKeyNames()
            If arrayNomi.Length > 0 Then
                Me.MenuStripServiziEnterpriseColonneLayoutApplica.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayoutElimina.Enabled = True
                ' Each drop-down is cleared before refilling; otherwise every opening of the
                ' context menu would append duplicate entries with duplicate Click handlers.
                Me.MenuStripServiziEnterpriseColonneLayoutApplica.DropDownItems.Clear()
                For Each Nome As String In arrayNomi
                    Dim NewMenuItem As ToolStripMenuItem = Me.MenuStripServiziEnterpriseColonneLayoutApplica.DropDownItems.Add(Nome)
                    ' Each entry's caption is the subkey name, which MenuLayoutApplica_Click reads
                    ' back from sender.text as the layout name.
                    AddHandler NewMenuItem.Click, AddressOf MenuLayoutApplica_Click
                Next
                Me.MenuStripServiziEnterpriseColonneLayoutElimina.DropDownItems.Clear()
                For Each Nome As String In arrayNomi
                    Dim NewMenuItem As ToolStripMenuItem = Me.MenuStripServiziEnterpriseColonneLayoutElimina.DropDownItems.Add(Nome)
                    AddHandler NewMenuItem.Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                Me.MenuStripServiziEnterpriseColonneLayoutApplica.Enabled = False
                Me.MenuStripServiziEnterpriseColonneLayoutElimina.Enabled = False
            End If
        Else
            Me.MenuStripServiziEnterpriseColonneLayoutApplica.Enabled = False
            Me.MenuStripServiziEnterpriseColonneLayoutElimina.Enabled = False
        End If
    End Sub

    Private Sub MenuStripServiziEnterpriseLayoutSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseColonneLayoutSalva.Click
        Dim NameFinestra As New FormInserimentoNomeLayout
        Dim NomeLayout As String = ""
        ' NomeLayout is handed to the dialog and then used as the layout name; nothing is written
        ' unless the dialog returns OK.
        If NameFinestra.ShowDialogConDati(NomeLayout) = Windows.Forms.DialogResult.OK Then
            Dim RispostaSovrascrizione As System.Windows.Forms.DialogResult
            If Me.TabellaServiziEnterprise_internal.LayoutGiàPresente(NomeLayout) Then
                RispostaSovrascrizione = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
            Else
                ' A new name is treated as an implicit Yes, so both cases share the single write
                ' path below.
                RispostaSovrascrizione = Windows.Forms.DialogResult.Yes
            End If
            If RispostaSovrascrizione = System.Windows.Forms.DialogResult.Yes Then
                ' Shown columns and column order are written under the same name; Apply reads
                ' both, so saving only one would give a half-restored layout.
                Me.TabellaServiziEnterprise_internal.ScriviChiaveMostraColonne(NomeLayout)
                Me.TabellaServiziEnterprise_internal.ScriviChiaveOrdineColonne(NomeLayout)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The layout name is the caption of the clicked drop-down item, late bound through
        ' sender.text; it must equal the registry subkey name created in CaricaSottomenuLayouts.
        Dim NomeLayout As String = sender.text
        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Both keys are read before the header is rebuilt, and the header is rebuilt before
            ' the asynchronous reload, so the reloaded rows fill the columns of the new layout.
            Me.TabellaServiziEnterprise_internal.LeggiChiaveMostraColonne(NomeLayout)
            Me.TabellaServiziEnterprise_internal.LeggiChiaveOrdineColonne(NomeLayout)
            AggiungiTestataTabellaServiziEnterprise()
            CaricaTabellaServiziEnterpriseAsincrona()
        End If
    End Sub

    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Also late bound: the clicked Elimina entry's caption is the subkey to delete.
        Dim NomeLayout As String = sender.text
        Dim ErroreEliminazione As Boolean = False
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim MioRegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaServiziEnterprise\Layouts", True)
            If MioRegistryKey IsNot Nothing Then
                Try
                    ' DeleteSubKeyTree removes the layout subkey together with anything nested
                    ' under it; any failure, such as a name that no longer exists, is shown and
                    ' suppresses the success path.
                    MioRegistryKey.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    ErroreEliminazione = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            End If
            If ErroreEliminazione = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' Rebuilding the submenus drops the deleted name; when it was the last layout,
                ' both Apply and Delete become disabled.
                CaricaSottomenuLayouts()
            End If
        End If
    End Sub

    Private Sub MenuStripServiziEnterpriseProprietà_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseProprietà.Click
        ' Acts on the first selected row only; the handler relies on a row being selected when the
        ' menu is used.
        Dim PuntatoreRowServiziEnterprise As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.SelectedRows(0).Tag
        MostraOggettoServizioEnterprise(PuntatoreRowServiziEnterprise.SIDOrganizzazione, PuntatoreRowServiziEnterprise.SIDServizioEnterprise)
    End Sub


    Private Sub MostraOggettoServizioEnterprise(ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid)
        ' The wait cursor is set on the MDI main window and restored only after the modal dialog
        ' returns.
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        Dim NameFinestra As New FormModificaServizioEnterprise350
        ' The dialog receives this window's server, database and timeout plus the grid, the
        ' structure pointer and this form itself.
        NameFinestra.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDServizioEnterprise, Me.GrigliaDatiVB, Me.PuntatoreStruttura_internal, Me)
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    Private Sub MenuStripServiziEnterpriseTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseTrova.Click
        Dim Trovato As Boolean = False
        Dim PuntatoreNodeFinaleStrutturaX As System.Windows.Forms.TreeNode
        Dim SIDUltimoNodoEspanso As Guid = ModuloInizio.GUID_NULLO
        Dim UltimoNodoEspanso As String = ""

        ' The first selected row supplies the SIDs used to locate the service in the tree.
        Dim PuntatoreRowServiziEnterprise As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.SelectedRows(0).Tag
        Try
            ' Reading Nodes(0) is a probe: a tree with no connection nodes throws, and the catch
            ' turns that into Nothing, the "no connection" case below.
            PuntatoreNodeFinaleStrutturaX = Me.PuntatoreStruttura_internal.Albero.Nodes(0)
        Catch ex As Exception
            PuntatoreNodeFinaleStrutturaX = Nothing
        End Try
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ' The structure window is shown first when its toolbar button is not checked, so the
            ' message or the located node appears over a visible tree.
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        Me.PuntatoreStruttura_internal.Focus()
        If PuntatoreNodeFinaleStrutturaX Is Nothing Then        '   Messagebox va visualizzato DOPO il Show della finestra struttura
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Every root node is checked without an early exit; Trovato becomes True when any
            ' root's Tag matches this window's server and database, compared upper-cased.
            For Each PuntatoreNodeFinaleStrutturaX In Me.PuntatoreStruttura_internal.Albero.Nodes
                If PuntatoreNodeFinaleStrutturaX.Tag.NomeServer.toupper = Me.NomeServer_internal.ToUpper And PuntatoreNodeFinaleStrutturaX.Tag.NomeDatabase.toupper = Me.NomeDataBase_internal.ToUpper Then
                    Trovato = True
                End If
            Next
            If Trovato = True Then
                Me.MdiParent.Cursor = Cursors.WaitCursor
                ' On True the structure is asked to show the service using SIDUltimoNodoEspanso;
                ' on False the text in UltimoNodoEspanso is shown as the error message.
                If ModuliComuni_internal.LeggiPosizioneServizioEnterprise(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, PuntatoreRowServiziEnterprise.SIDOrganizzazione, PuntatoreRowServiziEnterprise.SIDServizioEnterprise, SIDUltimoNodoEspanso, UltimoNodoEspanso) = True Then
                    Me.PuntatoreStruttura_internal.MostraServizioEnterprise(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreRowServiziEnterprise.SIDOrganizzazione, SIDUltimoNodoEspanso, PuntatoreRowServiziEnterprise.SIDServizioEnterprise)
                Else
                    MsgBox(UltimoNodoEspanso, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                ' The parent's cursor is restored on both outcomes of the lookup.
                Me.MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & Me.NomeServer_internal & "] " & My.Resources.e_al_database & " [" & Me.NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub


    Private Sub MenuStripServiziEnterpriseSalvaOggetto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseEsportaOggettoSalva.Click
        Dim PuntatoreRowServiziEnterprise As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.SelectedRows(0).Tag
        ' Exports only the first selected row's object, identified by its organization and service
        ' SIDs.
        ModuliComuni_internal.SalvaOggettoServizioEnterpriseXML(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreRowServiziEnterprise.SIDOrganizzazione, PuntatoreRowServiziEnterprise.SIDServizioEnterprise)
    End Sub


    Private Sub MenuStripServiziEnterpriseInviaOggettoA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseEsportaOggettoInviaA.Click
        Dim NomeFileXMLPercorsoCompleto As String = ""
        Dim NomeFileXMLSenzaPercorso As String = ""
        '   se Lx gira come administrator non posso creare oggetti outlook (limitazione di windows, "User Interface Privilege Isolation, UIPI")
        If ModuliComuni_internal.IsAdministrator = True Then
            ' The check runs before any file is written, so no XML is produced when mail cannot be
            ' opened.
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            Dim PuntatoreRowServiziEnterprise As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.SelectedRows(0).Tag
            ' The call returns the full path of the saved XML; NomeFileXMLSenzaPercorso, also
            ' passed to it, is what appears in the mail subject.
            NomeFileXMLPercorsoCompleto = ModuliComuni_internal.SalvaOggettoServizioEnterpriseXMLPerAllegatoMail(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreRowServiziEnterprise.SIDOrganizzazione, PuntatoreRowServiziEnterprise.SIDServizioEnterprise, NomeFileXMLSenzaPercorso)
            Try
                ' Late-bound COM automation: any failure to create Outlook, build the item or
                ' attach the file falls into the catch and is reported with the exception text.
                Dim OutlookApplication As Object = CreateObject("Outlook.application")
                Dim MapiItem As Object
                Dim Attachments As Object
                Dim Version As Short
                Version = Val(OutlookApplication.GetNameSpace("MAPI").Application.Version)
                ' Item type 0 is olMailItem in the Outlook object model; Display opens the draft
                ' for the user to send rather than sending it.
                MapiItem = OutlookApplication.createitem(0)
                MapiItem.Subject = My.Resources.Servizio_enterprise & ": " & NomeFileXMLSenzaPercorso
                Attachments = MapiItem.Attachments
                ' Attachment type 1 is olByValue, so the XML file's contents are copied into the
                ' message.
                Attachments.Add(NomeFileXMLPercorsoCompleto, 1)
                MapiItem.Display()
            Catch ex As Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    Private Sub MenuStripServiziEnterpriseSalvaQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseEsportaQuerySalva.Click
        ' Runs on the first selected row's index before the export; the exported query is built
        ' from this window's From, Join and Where strings, not a filter on that row.
        LeggiRigaTabellaServiziEnterprise(GrigliaDatiVB.SelectedRows(0).Index)
        ModuliComuni_internal.SalvaQueryXMLConDialog350(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, TipoQuerySQL.ELENCO_SERVIZI_ENTERPRISE, Me.SwSelectWithDistinct_internal, Me.StringaFromSQL_internal, Me.StringaJoinSQL_internal, Me.StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)       '   False = pagina proprieta'
    End Sub


    Private Sub MenuStripServiziEnterpriseInviaQueryA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseEsportaQueryInviaA.Click
        Dim NomeFileXMLPercorsoCompleto As String = ""
        '   se Lx gira come administrator non posso creare oggetti outlook (limitazione di windows, "User Interface Privilege Isolation, UIPI")
        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            LeggiRigaTabellaServiziEnterprise(GrigliaDatiVB.SelectedRows(0).Index)
            ' Unlike the save path, this call passes True in the position where the save passes
            ' SwSelectWithDistinct_internal.
            NomeFileXMLPercorsoCompleto = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail350(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, TipoQuerySQL.ELENCO_SERVIZI_ENTERPRISE, True, Me.StringaFromSQL_internal, Me.StringaJoinSQL_internal, Me.StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)
            Try
                Dim OutlookApplication As Object = CreateObject("Outlook.application")
                Dim MapiItem As Object
                Dim Attachments As Object
                Dim Version As Short
                Version = Val(OutlookApplication.GetNameSpace("MAPI").Application.Version)
                MapiItem = OutlookApplication.createitem(0)
                ' The subject uses the window title, not a file name.
                MapiItem.Subject = My.Resources.Invio_query & ": " & Me.TitoloFinestra_internal
                Attachments = MapiItem.Attachments
                Attachments.Add(NomeFileXMLPercorsoCompleto, 1)
                MapiItem.Display()
            Catch ex As Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub


    Private Sub MenuStripServiziEnterpriseEstrai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripServiziEnterpriseEstrai.Click
        Dim Indice As Integer
        Dim StringaWhereAggiunteItem As String = ""
        ' The new window is created and parented before the selection count is checked; with no
        ' selection the method exits without showing it.
        Dim NewMDIChildQuery As New FormElencoServiziEnterpriseEreditato350
        NewMDIChildQuery.MdiParent = ModuloInizio.FinestraMDIMain_global
        Dim Righe As Integer = GrigliaDatiVB.SelectedRows.Count
        If Righe = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf Righe = 1 Then
            Dim PuntatoreRowServiziEnterprise As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.SelectedRows(0).Tag
            ' For one row the filter is " where
            ' (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '<org>' and
            ' SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '<svc>')", both SIDs as
            ' Guid strings.
            StringaWhereAggiunteItem = " where (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & PuntatoreRowServiziEnterprise.SIDOrganizzazione.ToString & "'"
            StringaWhereAggiunteItem &= "         and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" & PuntatoreRowServiziEnterprise.SIDServizioEnterprise.ToString & "')"
        Else
            Dim PuntatoreRowServiziEnterprise As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.SelectedRows(0).Tag
            ' Rows are joined by OR, each clause pairing its own two SIDs: two rows give "where
            ' (org1 and svc1) or (org2 and svc2)", so a service matches only with its own
            ' organization.
            For Indice = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PuntatoreRowServiziEnterprise = GrigliaDatiVB.SelectedRows(Indice).Tag
                ' The first row opens the clause with "where"; every later row appends with "or".
                If Indice = 0 Then
                    StringaWhereAggiunteItem = " where (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & PuntatoreRowServiziEnterprise.SIDOrganizzazione.ToString & "'"
                    StringaWhereAggiunteItem &= "         and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" & PuntatoreRowServiziEnterprise.SIDServizioEnterprise.ToString & "')"
                Else
                    StringaWhereAggiunteItem &= " or (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & PuntatoreRowServiziEnterprise.SIDOrganizzazione.ToString & "'"
                    StringaWhereAggiunteItem &= "       and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" & PuntatoreRowServiziEnterprise.SIDServizioEnterprise.ToString & "')"
                End If
            Next
        End If
        ' The new window reuses this window's From and Join strings with only the Where clause
        ' replaced, and takes its connection timeout from the global registry settings rather than
        ' from this window.
        If NewMDIChildQuery.ShowNoDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut, False, Me.StringaFromSQL_internal, Me.StringaJoinSQL_internal, StringaWhereAggiunteItem, Me.ProgressBarCaricamentoDati_internal, My.Resources.Elenco_servizi_enterprise & " (" & My.Resources.Selezione.ToLower & ")", Me.PuntatoreStruttura_internal, Nothing) = True Then
            ' DoEvents lets the new window finish showing before its asynchronous load starts,
            ' after which it takes focus.
            Application.DoEvents()
            NewMDIChildQuery.CaricaTabellaServiziEnterpriseAsincrona()
            NewMDIChildQuery.Focus()
        End If
    End Sub

#End Region

End Class

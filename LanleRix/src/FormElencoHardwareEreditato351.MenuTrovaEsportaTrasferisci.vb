' Handles the menu commands of the inherited hardware list form: finding the selected object in
' the structure tree, exporting the object or the list query to XML or to an Outlook mail, opening
' new lists from the selected rows or from a union with another window, transferring or unloading
' objects, and listing an object's transfer history. Each handler reads grid rows whose Tag holds
' a PuntatoreOggettoHardware with the organization and hardware SIDs. It passes those, with this
' form's server and database names, to ModuliComuni_internal, PuntatoreAsset_internal or a new
' form. New list windows reuse this form's FROM and JOIN clauses with a WHERE clause built from
' SID pairs. Their data is loaded asynchronously only after ShowNoDialogConDati returns True.
Partial Class FormElencoHardwareEreditato351
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico


    ' oggetto che gestisce tutti i metodi comuni nei Moduli

    Private Sub MenuStripHardwareTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrova.Click

        ' Finding the object needs at least one root node of the structure tree whose server and
        ' database match this form's. The object's position is then read through
        ' ModuliComuni_internal and handed to PuntatoreAsset_internal.MostraHardware.
        Dim Nodo As TreeNode
        Dim connessioneTrovata As Boolean = False

        ' These Guids start as GUID_NULLO and are passed to LeggiPosizioneOggettoHardware, which
        ' supplies the position values for MostraHardware. StringaConnessione is the text shown in
        ' the error box when that lookup returns False.
        Dim SidOrganizzazione As Guid = GUID_NULLO
        Dim SidComponente As Guid = GUID_NULLO
        Dim SidCliente As Guid = GUID_NULLO
        Dim SidOrganizzazioneFiglia As Guid = GUID_NULLO
        Dim SidAmbiente As Guid = GUID_NULLO
        Dim SidHost As Guid = GUID_NULLO
        Dim StringaConnessione As String = ""

        Dim Parametri As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ' Only the first selected row is used, and its Tag must be a PuntatoreOggettoHardware.
        Parametri = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        Try
            ' Nodes(0) throws when the tree has no root node. The catch turns that into Nothing,
            ' which the check below reports as no connection.
            Nodo = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch Errore As Exception
            Nodo = Nothing
        End Try

        ' The structure pane is shown and focused before any check, so the user sees the tree even
        ' when the method then stops with a message.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset_internal.Focus()

        If Nodo Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Nodo is reused as the loop variable, and every root node is compared on both server and
        ' database, case-insensitively through UCase. For example, a node tagged "SRV01"/"Asset"
        ' matches a form on "srv01"/"ASSET". Nodo.Tag is late-bound, so each root Tag must expose
        ' NomeServer and NomeDatabase.
        For Each Nodo In PuntatoreAsset_internal.Albero.Nodes
            If (UCase(Nodo.Tag.NomeServer) = UCase(Me.NomeServer_internal)) And (UCase(Nodo.Tag.NomeDatabase) = UCase(Me.NomeDataBase_internal)) Then
                connessioneTrovata = True
            End If
        Next

        ' The wait cursor is set on the MDI parent and restored after either branch of the lookup.
        If connessioneTrovata = True Then
            ' Attende
            Me.MdiParent.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The selected row's organization and hardware SIDs go in, and the six position Guids
            ' come back for MostraHardware, which also receives the same two SIDs.
            If ModuliComuni_internal.LeggiPosizioneOggettoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.h, Parametri.SIDOrganizzazione, Parametri.SIDHardware, SidOrganizzazione, SidComponente, SidCliente, SidOrganizzazioneFiglia, SidAmbiente, SidHost, _
                                                                   StringaConnessione) = True Then
                PuntatoreAsset_internal.MostraHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, Parametri.SIDOrganizzazione, SidOrganizzazione, SidComponente, SidCliente, SidOrganizzazioneFiglia, SidAmbiente, SidHost, Parametri.SIDHardware)
            Else
                MsgBox(StringaConnessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Ripristina pointer
            Me.MdiParent.Cursor = System.Windows.Forms.Cursors.Default
        Else
            'Comunico che non esiste una connessione verso il server ed il database dichiarato e che quindi comprende anche le variabili
            MsgBox(My.Resources.Nessuna_connessione_al_server + " [" + Me.NomeServer_internal + "] " + My.Resources.e_al_database + " [" + Me.NomeDataBase_internal + "] " + My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Saves the object of the first selected row as XML. The file handling belongs to
    ''' SalvaOggettoHardwareXML.
    ''' </summary>
    Private Sub MenuStripHardwareSalvaOggetto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoSalva.Click

        Dim Parametri As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        Parametri = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        ModuliComuni_internal.SalvaOggettoHardwareXML(Me.NomeServer_internal, Me.NomeDataBase_internal, Parametri.SIDOrganizzazione, Parametri.SIDHardware)

    End Sub

    Private Sub MenuStripHardwareInviaOggettoA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoInviaA.Click

        Dim FileName As String = ""
        Dim NomeOggetto As String = ""

        ' Outlook automation is refused when running with administrative privileges. The method
        ' returns before any attachment file is produced.
        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        Dim Parametri As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Parametri = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        ' The returned FileName is the path attached below. The mail subject uses whatever
        ' NomeOggetto holds after this call.
        FileName = ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(Me.NomeServer_internal, Me.NomeDataBase_internal, Parametri.SIDOrganizzazione, Parametri.SIDHardware, NomeOggetto)

        Try
            Dim OutLook As Object
            Dim OggettoMail As Object
            ' This is late-bound COM automation of Outlook. Display opens the draft for the user
            ' without sending it. Any COM failure, such as Outlook being unavailable, lands in the
            ' catch and is shown with the system message.
            OutLook = CreateObject("Outlook.application")
            Dim VersioneMinimaOutlook As Short = CShort(Val(OutLook.GetNameSpace("MAPI").Application.Version))
            OggettoMail = OutLook.createitem(0)
            OggettoMail.Subject = My.Resources.Oggetto_hardware + ": " + NomeOggetto
            OggettoMail.Attachments.Add(FileName, 1)
            OggettoMail.Display()
        Catch err As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try


    End Sub

    ''' <summary>
    ''' Saves the current query of this list as an ELENCO_HARDWARE query through a dialog. It passes
    ''' this form's DISTINCT flag, FROM, JOIN and WHERE clauses and its title, with empty strings,
    ''' False and GUID_NULLO for the remaining parameters.
    ''' </summary>
    Private Sub MenuStripHardwareSalvaQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQuerySalva.Click
        ' The first selected row is read again by index before the query is saved.
        LeggiRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
        ModuliComuni_internal.SalvaQueryXMLConDialog350(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE, Me.SwSelectWithDistinct_internal, Me.StringaFromSQL_internal, Me.StringaJoinSQL_internal, Me.StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, GUID_NULLO, GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)
    End Sub

    Private Sub MenuStripHardwareInviaQueryA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQueryInviaA.Click

        Dim FileName As String = ""

        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        LeggiRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
        ' Same parameters as the save-query menu, except that True is passed where that menu
        ' passes SwSelectWithDistinct_internal. The returned path is attached to the mail below,
        ' whose subject is the window title.
        FileName = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail350(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE, True, Me.StringaFromSQL_internal, Me.StringaJoinSQL_internal, Me.StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, GUID_NULLO, GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)

        Try
            Dim OutLook As Object
            Dim OggettoMail As Object
            OutLook = CreateObject("Outlook.application")
            Dim VersioneMinimaOutlook As Short = CShort(Val(OutLook.GetNameSpace("MAPI").Application.Version))
            OggettoMail = OutLook.createitem(0)
            OggettoMail.Subject = My.Resources.Invio_query + ": " + Me.TitoloFinestra_internal
            OggettoMail.Attachments.Add(FileName, 1)
            OggettoMail.Display()
        Catch err As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a new hardware list window restricted to the rows selected here.
    ''' </summary>
    Private Sub MenuStripHardwareEstrai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEstrai.Click

        Dim Parametri As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim StringaWhere As String = ""
        Dim NumeroRecordSelezionati As Integer
        Dim Ciclo As Integer

        ' The new form is created and parented before the selection check, so with no selection it
        ' is simply never shown.
        Dim FormNuovoElenco As New FormElencoHardwareEreditato351

        FormNuovoElenco.MdiParent = FinestraMDIMain_global
        NumeroRecordSelezionati = Me.GrigliaDatiVB.SelectedRows.Count

        If NumeroRecordSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroRecordSelezionati = 1 Then
            Parametri = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            ' Example: one row with SIDs A and B gives " where (Hardware.SIDOrganizzazione = 'A'
            ' and Hardware.SIDHardware = 'B')". With several rows, each further row appends " or
            ' (...)" with its own pair, so the filter matches any selected pair.
            StringaWhere = " where (Hardware.SIDOrganizzazione = '" + Parametri.SIDOrganizzazione.ToString + "'"
            StringaWhere = StringaWhere + "         and Hardware.SIDHardware = '" + Parametri.SIDHardware.ToString + "')"
        Else
            Parametri = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            For Ciclo = 0 To Me.GrigliaDatiVB.SelectedRows.Count - 1
                Parametri = CType(GrigliaDatiVB.SelectedRows(Ciclo).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
                If Ciclo = 0 Then
                    StringaWhere = " where (Hardware.SIDOrganizzazione = '" + Parametri.SIDOrganizzazione.ToString + "'"
                    StringaWhere = StringaWhere + "         and Hardware.SIDHardware = '" + Parametri.SIDHardware.ToString + "')"
                Else
                    StringaWhere = StringaWhere + " or (Hardware.SIDOrganizzazione = '" + Parametri.SIDOrganizzazione.ToString + "'"
                    StringaWhere = StringaWhere + "         and Hardware.SIDHardware = '" + Parametri.SIDHardware.ToString + "')"
                End If
            Next
        End If

        ' The new window is given this form's FROM and JOIN clauses, the new WHERE and a title
        ' marked as a selection. DoEvents lets it paint before the asynchronous load starts, and
        ' loading happens only when ShowNoDialogConDati returns True.
        If FormNuovoElenco.ShowNoDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, _
                                               ChiaviRegistro_public.ConnectionTimeOut, Me.VersioneDataBase_internal, False, _
                                         Me.StringaFromSQL_internal, Me.StringaJoinSQL_internal, StringaWhere, _
                                         Me.ProgressBarCaricamentoDati_internal, My.Resources.Elenco_oggetti_hardware + " (" + My.Resources.Selezione.ToLower + ")", Me.PuntatoreAsset_internal, False) = True Then
            System.Windows.Forms.Application.DoEvents()
            FormNuovoElenco.CaricaTabellaHardwareAsincrona()
            FormNuovoElenco.Focus()
        End If

    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it must be attached at run time to a menu item whose
    ''' Tag holds the Handle of another MDI child. It builds one list from every row of this grid
    ''' and every row of that window.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Parametri As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim StringaWhere As String = ""
        Dim Ciclo As Integer

        Dim FormNuovoElenco As New FormElencoHardwareEreditato351

        FormNuovoElenco.MdiParent = FinestraMDIMain_global

        ' Every row is used here, not only the selected ones, with the same " where (...) or
        ' (...)" pattern as the extract menu.
        For Ciclo = 0 To Me.GrigliaDatiVB.Rows.Count - 1
            Parametri = CType(GrigliaDatiVB.Rows(Ciclo).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            If Ciclo = 0 Then
                StringaWhere = " where (Hardware.SIDOrganizzazione = '" + Parametri.SIDOrganizzazione.ToString + "'"
                StringaWhere = StringaWhere + "         and Hardware.SIDHardware = '" + Parametri.SIDHardware.ToString + "')"
            Else
                StringaWhere = StringaWhere + " or (Hardware.SIDOrganizzazione = '" + Parametri.SIDOrganizzazione.ToString + "'"
                StringaWhere = StringaWhere + "       and Hardware.SIDHardware = '" + Parametri.SIDHardware.ToString + "')"
            End If
        Next

        ' Each MDI child is cast to FormMDIChildGenerico and matched by window handle against the
        ' clicked item's Tag. The matching window's rows are appended with " or", so their Tags
        ' must also be PuntatoreOggettoHardware.
        For Each Maschera As FormMDIChildGenerico In FinestraMDIMain_global.MdiChildren
            If Maschera.Handle = CType(sender.tag, IntPtr) Then
                For Ciclo = 0 To Maschera.GrigliaDatiVB.Rows.Count - 1
                    Parametri = CType(Maschera.GrigliaDatiVB.Rows(Ciclo).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
                    StringaWhere = StringaWhere + " or (Hardware.SIDOrganizzazione = '" + Parametri.SIDOrganizzazione.ToString + "'"
                    StringaWhere = StringaWhere + "       and Hardware.SIDHardware = '" + Parametri.SIDHardware.ToString + "')"
                Next
            End If
        Next

        If FormNuovoElenco.ShowNoDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, _
                                         ChiaviRegistro_public.ConnectionTimeOut, Me.VersioneDataBase_internal, False, _
                                         Me.StringaFromSQL_internal, Me.StringaJoinSQL_internal, StringaWhere, _
                                         Me.ProgressBarCaricamentoDati_internal, My.Resources.Elenco_oggetti_hardware + " (" + My.Resources.Unione.ToLower + ")", Me.PuntatoreAsset_internal, False) = True Then
            System.Windows.Forms.Application.DoEvents()
            FormNuovoElenco.CaricaTabellaHardwareAsincrona()
            FormNuovoElenco.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Reloads this form's table asynchronously with its current query.
    ''' </summary>
    Private Sub MenuStripHardwareAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareAggiorna.Click
        Me.CaricaTabellaHardwareAsincrona()
    End Sub

    ''' <summary>
    ''' Transfers the selected objects after a confirmation, then re-reads their rows.
    ''' </summary>
    Private Sub MenuStripHardwareTrasferisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrasferisci.Click

        Dim ParametriRiga As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim FormTrasferimentoMultiplo As New FormOggettiHardwareElaborazioneMultiplaLog350
        Dim scelta As System.Windows.Forms.DialogResult
        Dim NumeroRecord As Integer
        Dim Ciclo As Integer
        ' The list is keyed by the SIDHardware string. SortedList.Add throws ArgumentException on
        ' a duplicate key, so each selected row must carry a distinct hardware SID, and the list
        ' ends up ordered by that key.
        Dim ElencoOggettiHardware As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoHardware)


        NumeroRecord = Me.GrigliaDatiVB.SelectedRows.Count

        ElencoOggettiHardware.Clear()

        For Ciclo = 0 To NumeroRecord - 1
            ParametriRiga = CType(GrigliaDatiVB.SelectedRows(Ciclo).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            ElencoOggettiHardware.Add(ParametriRiga.SIDHardware.ToString, ParametriRiga)
        Next

        ' The list is built before this check, so with zero rows it stays empty and the method
        ' exits with a message.
        If NumeroRecord = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroRecord = 1 Then
            ' The confirmation text is singular for one row and plural otherwise. The MsgBox
            ' result is cast to DialogResult, where the Yes values are equal, so the comparison
            ' below holds.
            scelta = CType(MsgBox(My.Resources.L_oggetto_selezionato_sarà_trasferito + ". " + My.Resources.Confermi_l_esecuzione, CType((MsgBoxStyle.Question + MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Attenzione), System.Windows.Forms.DialogResult)
        Else
            scelta = CType(MsgBox(My.Resources.Tutti_gli_oggetti_selezionati_saranno_trasferiti + ". " + My.Resources.Confermi_l_esecuzione, CType((MsgBoxStyle.Question + MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Attenzione), System.Windows.Forms.DialogResult)
        End If

        If scelta = System.Windows.Forms.DialogResult.Yes Then
            ' The whole list goes to the modal multi-object log form together with
            ' LOG_TRASFERIMENTO. Nothing is done when the user answers No.
            FormTrasferimentoMultiplo.ShowDialogConDati(Me.NomeServer_internal,
                                                        Me.NomeDataBase_internal,
                                                        Me.h,
                                                        TipoLogElaborazioneMultiplaOggettiHardware.LOG_TRASFERIMENTO,
                                                        ElencoOggettiHardware)

            ' This runs after the modal form closes and re-reads each still-selected row by its
            ' grid index.
            For Ciclo = 0 To Me.GrigliaDatiVB.SelectedRows.Count - 1
                LeggiRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(Ciclo).Index)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the transfer menu, but with the unload messages and LOG_SCARICO.
    ''' </summary>
    Private Sub MenuStripHardwareScarica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareScarica.Click

        Dim ParametriRiga As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim FormScaricoMultiplo As New FormOggettiHardwareElaborazioneMultiplaLog350
        Dim scelta As System.Windows.Forms.DialogResult
        Dim NumeroRecord As Integer
        Dim Ciclo As Integer
        Dim ElencoOggettiHardware As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        NumeroRecord = Me.GrigliaDatiVB.SelectedRows.Count

        ElencoOggettiHardware.Clear()

        For Ciclo = 0 To NumeroRecord - 1
            ParametriRiga = CType(GrigliaDatiVB.SelectedRows(Ciclo).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            ' The key rule is the same as for transfer: a repeated SIDHardware among the selected
            ' rows makes Add throw before any confirmation is shown.
            ElencoOggettiHardware.Add(ParametriRiga.SIDHardware.ToString, ParametriRiga)
        Next

        If NumeroRecord = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroRecord = 1 Then
            scelta = CType(MsgBox(My.Resources.L_oggetto_selezionato_sarà_scaricato + ". " + My.Resources.Confermi_l_esecuzione, CType((MsgBoxStyle.Question + MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Attenzione), System.Windows.Forms.DialogResult)
        Else
            scelta = CType(MsgBox(My.Resources.Tutti_gli_oggetti_selezionati_saranno_scaricati + ". " + My.Resources.Confermi_l_esecuzione, CType((MsgBoxStyle.Question + MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Attenzione), System.Windows.Forms.DialogResult)
        End If

        If scelta = System.Windows.Forms.DialogResult.Yes Then
            FormScaricoMultiplo.ShowDialogConDati(Me.NomeServer_internal,
                                                  Me.NomeDataBase_internal,
                                                  Me.h,
                                                  TipoLogElaborazioneMultiplaOggettiHardware.LOG_SCARICO,
                                                  ElencoOggettiHardware)

            For Ciclo = 0 To Me.GrigliaDatiVB.SelectedRows.Count - 1
                LeggiRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(Ciclo).Index)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens a window listing the transfer history of the first selected object.
    ''' </summary>
    Private Sub MenuStripHardwareListaTrasferimenti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareListaTrasferimenti.Click

        Dim StringaPastoCount As String
        Dim StringaSQL As String
        Dim StringaWhere As String
        Dim StringaOrderBy As String
        Dim ParametriRiga As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim FormElenco As FormElencoTrasferimentiHardwareEreditato
        Dim TitoloElenco As String

        ' The query reads StoricoTrasferimenti, and suser_sname turns the stored operator SID into
        ' a SQL Server login name for display.
        StringaSQL = "Select SIDOrganizzazione, SIDHardware, DataModifica,"
        StringaSQL = StringaSQL + " SIDPostazioneDa, SIDPostazioneA, CausaleTrasferimento,"
        StringaSQL = StringaSQL + " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        StringaSQL = StringaSQL + " from StoricoTrasferimenti"

        ' The count query shares the same WHERE clause and is passed to the new form together with
        ' the data query.
        StringaPastoCount = "Select count(*) as NumeroRecord"
        StringaPastoCount = StringaPastoCount + " from StoricoTrasferimenti"

        ParametriRiga = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        ' Icone_internal.StringaHardwareCorrente is read for the window title after this call, so
        ' the call must come before the title is built.
        Me.Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(Me.NomeServer_internal, _
                                                                        Me.NomeDataBase_internal, _
                                                                        ParametriRiga.SIDOrganizzazione, _
                                                                        ParametriRiga.SIDHardware)

        StringaWhere = " where SIDOrganizzazione = '" + ParametriRiga.SIDOrganizzazione.ToString + "'"
        StringaWhere = StringaWhere + "  and SIDHardware = '" + ParametriRiga.SIDHardware.ToString + "'"
        StringaPastoCount = StringaPastoCount + StringaWhere

        ' History rows are listed oldest first, since the order by DataModifica is ascending by
        ' default.
        StringaOrderBy = " order by DataModifica"

        StringaSQL = StringaSQL + StringaWhere + StringaOrderBy

        TitoloElenco = My.Resources.Elenco_trasferimenti_per_oggetto + " " + Me.Icone_internal.StringaHardwareCorrente

        FormElenco = New FormElencoTrasferimentiHardwareEreditato

        ' Parent of an MDI child is the MdiClient area, and its Parent is the MDI form itself,
        ' which becomes the new window's MdiParent.
        FormElenco.MdiParent = CType(Me.Parent.Parent, Form)

        ' The asynchronous load of the transfer list starts only if ShowNoDialogConDati returns
        ' True.
        If FormElenco.ShowNoDialogConDati(Me.NomeServer_internal,
                                          Me.NomeDataBase_internal,
                                          h,
                                          StringaPastoCount,
                                          StringaSQL,
                                          Me.ProgressBarCaricamentoDati_internal,
                                          Me.PuntatoreAsset_internal,
                                          TitoloElenco) Then
            FormElenco.CaricaTabellaTrasferimentiHardwareAsincrona()
            FormElenco.Focus()
        End If

    End Sub


End Class

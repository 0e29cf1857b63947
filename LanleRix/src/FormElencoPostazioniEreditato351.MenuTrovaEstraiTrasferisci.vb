' Handles the workstation list's layout and context menus: it applies or deletes saved column
' layouts, opens a workstation's properties, finds it in the structure tree, extracts or merges
' rows into new list windows, exports a workstation or the list query as XML or as a message
' attachment, and runs transfer or exit batches. Most handlers read the selected grid rows, whose
' Tag holds a PuntatoreOggettoPostazione with the organization and workstation SIDs. They pass
' those SIDs, with this window's server, database and timeout fields, to other forms or to
' ModuliComuni_internal. Extract and merge build an OR-joined where clause of SID pairs, give it
' with this window's from and join parts to a new instance of this form, and then start that
' instance's asynchronous load.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.DBM
Imports LanleRix.Forms
Imports LanleRix.Struttura
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoPostazioniEreditato351
    Inherits LanleRix.FormElencoPostazioniEreditatoGenerico

#Region "Dichiarazioni"

#Region "Dichiarazioni - Istanze"

#End Region 'Dichiarazioni - Istanze

#Region "Dichiarazioni - Campi"

#End Region 'Dichiarazioni - Campi

#End Region 'Dichiarazioni

    ''' <summary>
    ''' Applica ed applica come predefinito il layout cliccato
    ''' </summary>
    ''' <remarks>10/05/2012</remarks>
    Public Sub MenuLayoutApplica_Click(ByVal sender As Object,
                                       ByVal e As EventArgs)
        Dim RispostaMsgBox As Integer
        ' Late-bound read of the clicked menu item's Text: the caption itself is the layout name
        ' that LeggiChiaveMostraColonne and LeggiChiaveOrdineColonne look up.
        Dim NomeLayout As String = sender.text

        ' Answering No leaves the column setup and the grid untouched; only Yes reads the layout
        ' and asks for a reload.
        RispostaMsgBox = MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito,
                                MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                My.Resources.Attenzione)
        If RispostaMsgBox = MsgBoxResult.Yes Then

            ' Column visibility and column order are both read for the chosen layout before
            ' the header is rebuilt from them. Only after that are the rows reloaded. While a
            ' load is running they stay, and the load refuses the reload with its message.
            If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
                TabellaPostazioni_internal.LeggiChiaveMostraColonne(NomeLayout)

                TabellaPostazioni_internal.LeggiChiaveOrdineColonne(NomeLayout)

                AggiungiTestataTabellaPostazioni()
            End If
            CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Elimina il layout cliccato
    ''' </summary>
    ''' <remarks>10/05/2012</remarks>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object,
                                       ByVal e As EventArgs)
        Dim RispostaMsgBox As Integer
        ' As in the apply handler, the clicked caption is the layout name, used here directly as
        ' the registry subkey name to delete.
        Dim NomeLayout As String = sender.text
        Dim ChiaveLayouts As RegistryKey
        ' SwErrore is set only in the Catch, so when the Layouts key itself is missing it stays
        ' False and the success message and submenu reload still run.
        Dim SwErrore As Boolean = False

        RispostaMsgBox = MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout,
                                MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                My.Resources.Attenzione)
        If RispostaMsgBox = MsgBoxResult.Yes Then

            ' Opened writable because DeleteSubKeyTree needs write access to the parent key;
            ' OpenSubKey returns Nothing when the path does not exist, and that case skips the
            ' delete.
            ChiaveLayouts = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)
            If ChiaveLayouts IsNot Nothing Then

                Try
                    ' Removes the layout subkey together with all its children; any exception,
                    ' such as a layout name with no matching subkey, is caught and shown, and the
                    ' handler carries on.
                    ChiaveLayouts.DeleteSubKeyTree(NomeLayout)
                Catch EX As Exception
                    SwErrore = True
                    MsgBox(EX.Message,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)
                End Try

                ' Close runs after both outcomes of the Try, because the Catch does not rethrow.
                ChiaveLayouts.Close()

            End If


            If Not SwErrore Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato,
                       MsgBoxStyle.Exclamation,
                       My.Resources.Attenzione)

                ' Rebuilds the layouts submenu so the deleted name no longer appears in it.
                CaricaSottomenuLayouts()

            End If

        End If

    End Sub

#Region "Gestione menu contestuale"

    Private Sub MenuStripPostazioniProprietà_Click(ByVal sender As Object,
                                                   ByVal e As EventArgs) Handles MenuStripPostazioniProprietà.Click
        ' Takes the first selected row, so at least one row must be selected; with several
        ' selected, only SelectedRows(0) is opened.
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        MostraOggettoPostazione(PuntatoreOggettoPostazione)

    End Sub

    Private Sub MostraOggettoPostazione(ByVal PuntatorePostazione As PuntatoreOggettoPostazione)

        ' The wait cursor is set on the MDI main window and is put back to Default only once
        ' ShowDialogConDati returns.
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor

        ' A new edit form is created on every call; it receives this window's connection data, the
        ' organization and workstation SIDs, the grid and this form.
        Dim ElencoPostazioni As New FormModificaPostazione351

        ElencoPostazioni.ShowDialogConDati(NomeServer_internal,
                                           NomeDataBase_internal,
                                           ConnectionTimeOut_internal,
                                           PuntatorePostazione.SIDOrganizzazione,
                                           PuntatorePostazione.SIDPostazione,
                                           GrigliaDatiVB,
                                           ModuloInizio.FinestraMDIMain_global.Asset1,
                                           Me)


        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

    End Sub

    Private Sub MenuStripPostazioniTrova_Click(ByVal sender As Object,
                                               ByVal e As EventArgs) Handles MenuStripPostazioniTrova.Click
        Dim PuntatoreNodo As TreeNode

        Dim SwConnessionePresente As Boolean = False
        ' All five connection GUIDs start as GUID_NULLO and are passed to
        ' LeggiPosizionePostazione; whatever they hold afterwards goes to MostraPostazione.
        Dim NomeConnessioneComputer As Guid = ModuloInizio.GUID_NULLO
        Dim NomeConnessioneCliente As Guid = ModuloInizio.GUID_NULLO
        Dim NomeConnessioneSegnalazione As Guid = ModuloInizio.GUID_NULLO
        Dim NomeConnessioneSede As Guid = ModuloInizio.GUID_NULLO
        Dim NomeConnessioneStoreroom As Guid = ModuloInizio.GUID_NULLO
        Dim MessaggioErrore As String = ""
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        ' Nodes.Item(0) throws when the tree has no root nodes, so the Catch turns an empty tree
        ' into Nothing; the node serves only as an emptiness test and is reused as the loop
        ' variable below.
        Try
            PuntatoreNodo = PuntatoreAsset_internal.Albero.Nodes.Item(0)
        Catch ex As Exception
            PuntatoreNodo = Nothing
        End Try

        ' The structure pane is shown first when its toolbar button is unchecked, so the tree is
        ' visible before it takes focus.
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset_internal.Focus()

        ' An empty tree ends the handler with an error message, after the pane has already been
        ' shown and focused.
        If PuntatoreNodo Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

            Exit Sub

        End If

        ' Every root node is checked; the loop does not stop at a match, and the result is the
        ' same because the flag is only ever set to True.
        For Each PuntatoreNodo In PuntatoreAsset_internal.Albero.Nodes

            ' Server and database names are compared case-insensitively through UCase, reading
            ' NomeServer and NomeDatabase from each node's Tag by late binding; And evaluates both
            ' comparisons.
            If UCase(PuntatoreNodo.Tag.NomeServer) = UCase(NomeServer_internal) _
                                And
               UCase(PuntatoreNodo.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then

                SwConnessionePresente = True

            End If

        Next

        If SwConnessionePresente Then
            ' Here the wait cursor goes on MdiParent, and it is reset on both the success and the
            ' error path.
            MdiParent.Cursor = Cursors.WaitCursor

            ' On True the GUIDs are used to select the workstation in the tree; on False the text
            ' left in MessaggioErrore is shown.
            If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal,
                                                              NomeDataBase_internal,
                                                              ConnectionTimeOut_internal,
                                                              PuntatoreOggettoPostazione.SIDOrganizzazione,
                                                              PuntatoreOggettoPostazione.SIDPostazione,
                                                              NomeConnessioneComputer,
                                                              NomeConnessioneCliente,
                                                              NomeConnessioneSegnalazione,
                                                              NomeConnessioneSede,
                                                              NomeConnessioneStoreroom,
                                                              MessaggioErrore) Then

                PuntatoreAsset_internal.MostraPostazione(NomeServer_internal,
                                                         NomeDataBase_internal,
                                                         PuntatoreOggettoPostazione.SIDOrganizzazione,
                                                         NomeConnessioneComputer,
                                                         NomeConnessioneCliente,
                                                         NomeConnessioneSegnalazione,
                                                         NomeConnessioneSede,
                                                         NomeConnessioneStoreroom,
                                                         PuntatoreOggettoPostazione.SIDPostazione)

            Else
                MsgBox(MessaggioErrore,
                       MsgBoxStyle.Critical,
                       My.Resources.Attenzione)

            End If

            MdiParent.Cursor = Cursors.Default

        Else
            ' Reached when no root node matches this window's server and database; the message
            ' names both between square brackets.
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

        End If

    End Sub

    Private Sub MenuStripPostazioniEstrai_Click(ByVal sender As Object,
                                                ByVal e As EventArgs) Handles MenuStripPostazioniEstrai.Click
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione
        Dim Contatore As Integer
        Dim NumeroOggetti As Integer
        Dim StringaWhereSQL As String = ""
        ' The new list window is created and parented before the selection count is checked, so
        ' with no selection it is dropped without being shown.
        Dim ElencoPostazioni As New FormElencoPostazioniEreditato351

        ElencoPostazioni.MdiParent = ModuloInizio.FinestraMDIMain_global

        NumeroOggetti = GrigliaDatiVB.SelectedRows.Count
        If NumeroOggetti = 0 Then

            MsgBox(My.Resources.Nessun_oggetto_selezionato,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

            Exit Sub

        ElseIf NumeroOggetti = 1 Then

            PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

            ' For one row with SIDs O1 and P1 this gives " where (Postazioni.SIDOrganizzazione =
            ' 'O1' and Postazioni.SIDPostazione = 'P1')", with each GUID written in its default
            ' ToString form.
            StringaWhereSQL = " where (Postazioni.SIDOrganizzazione = '" & PuntatoreOggettoPostazione.SIDOrganizzazione.ToString & "'"
            StringaWhereSQL = StringaWhereSQL & "         and Postazioni.SIDPostazione = '" & PuntatoreOggettoPostazione.SIDPostazione.ToString & "')"

        Else

            PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

            ' Each later row adds " or (...)", so rows (O1,P1) and (O2,P2) give " where (O1/P1
            ' pair) or (O2/P2 pair)"; the pairs follow the SelectedRows order.
            For Contatore = 0 To (GrigliaDatiVB.SelectedRows.Count - 1)

                PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(Contatore).Tag, PuntatoreOggettoPostazione)

                If Contatore = 0 Then
                    StringaWhereSQL = " where (Postazioni.SIDOrganizzazione = '" & PuntatoreOggettoPostazione.SIDOrganizzazione.ToString & "'"
                    StringaWhereSQL = StringaWhereSQL & "         and Postazioni.SIDPostazione = '" & PuntatoreOggettoPostazione.SIDPostazione.ToString & "')"

                Else
                    StringaWhereSQL = StringaWhereSQL & " or (Postazioni.SIDOrganizzazione = '" & PuntatoreOggettoPostazione.SIDOrganizzazione.ToString & "'"
                    StringaWhereSQL = StringaWhereSQL & "       and Postazioni.SIDPostazione = '" & PuntatoreOggettoPostazione.SIDPostazione.ToString & "')"

                End If

            Next

        End If

        ' The new window gets this window's from and join parts but the selection's where clause,
        ' and it takes its timeout from ChiaviRegistro_public rather than
        ' ConnectionTimeOut_internal; the rows load only when ShowNoDialogConDati returns True.
        If ElencoPostazioni.ShowNoDialogConDati(NomeServer_internal,
                                                NomeDataBase_internal,
                                                ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut,
                                                False,
                                                StringaFromSQL_internal,
                                                StringaJoinSQL_internal,
                                                StringaWhereSQL,
                                                ProgressBarCaricamentoDati_internal,
                                                My.Resources.Elenco_postazioni & " (" & My.Resources.Selezione.ToLower & ")",
                                                PuntatoreAsset_internal,
                                                False) Then

            ' DoEvents lets pending window messages, such as painting the new window, run before
            ' the asynchronous load starts.
            Application.DoEvents()

            ElencoPostazioni.CaricaTabellaPostazioniAsincrona()

            ElencoPostazioni.Focus()

        End If

    End Sub

    ''' <summary>
    ''' The other window is found by its handle: the clicked item's Tag must hold the handle of the
    ''' MDI child to merge with.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(ByVal sender As Object,
                                    ByVal e As EventArgs)
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione
        Dim Contatore As Integer
        Dim StringaWhereSQL As String = ""
        Dim ElencoPostazioni As New FormElencoPostazioniEreditato351

        ElencoPostazioni.MdiParent = ModuloInizio.FinestraMDIMain_global

        ' Unlike extract, this walks all rows of this window's grid, selected or not, so the
        ' merged list starts from this window's whole contents.
        For Contatore = 0 To (GrigliaDatiVB.Rows.Count - 1)

            PuntatoreOggettoPostazione = CType(GrigliaDatiVB.Rows(Contatore).Tag, PuntatoreOggettoPostazione)

            If Contatore = 0 Then
                StringaWhereSQL = " where (Postazioni.SIDOrganizzazione = '" & PuntatoreOggettoPostazione.SIDOrganizzazione.ToString & "'"
                StringaWhereSQL = StringaWhereSQL & "         and Postazioni.SIDPostazione = '" & PuntatoreOggettoPostazione.SIDPostazione.ToString & "')"

            Else
                StringaWhereSQL = StringaWhereSQL & " or (Postazioni.SIDOrganizzazione = '" & PuntatoreOggettoPostazione.SIDOrganizzazione.ToString & "'"
                StringaWhereSQL = StringaWhereSQL & "       and Postazioni.SIDPostazione = '" & PuntatoreOggettoPostazione.SIDPostazione.ToString & "')"

            End If

        Next

        ' The As FormMDIChildGenerico loop variable casts each MDI child, so every open child must
        ' be of that type or the cast fails; only the child whose Handle equals sender.tag adds
        ' rows.
        For Each MdiChildren As FormMDIChildGenerico In ModuloInizio.FinestraMDIMain_global.MdiChildren

            If MdiChildren.Handle = sender.tag Then

                For Contatore = 0 To (MdiChildren.GrigliaDatiVB.Rows.Count - 1)

                    ' Rows of the matched window are cast to PuntatoreOggettoPostazione, so that
                    ' window must also be a workstation list.
                    PuntatoreOggettoPostazione = CType(MdiChildren.GrigliaDatiVB.Rows(Contatore).Tag, PuntatoreOggettoPostazione)

                    ' These rows are appended with " or", or with the " where" prefix when this
                    ' window's grid wrote no term above. A
                    ' workstation that sits in both lists just adds a repeated OR term; a
                    ' database row matching several terms is still returned once.
                    StringaWhereSQL = StringaWhereSQL & If(StringaWhereSQL = "", " where (", " or (") & "Postazioni.SIDOrganizzazione = '" & PuntatoreOggettoPostazione.SIDOrganizzazione.ToString & "'"
                    StringaWhereSQL = StringaWhereSQL & "       and Postazioni.SIDPostazione = '" & PuntatoreOggettoPostazione.SIDPostazione.ToString & "')"


                Next

            End If

        Next

        ' Two empty lists merge into an empty one, not into every workstation.
        If StringaWhereSQL = "" Then StringaWhereSQL = " where 1 = 0"

        ' Same hand-off as extract, with the title marking the list as a union.
        If ElencoPostazioni.ShowNoDialogConDati(NomeServer_internal,
                                                NomeDataBase_internal,
                                                ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut,
                                                False,
                                                StringaFromSQL_internal,
                                                StringaJoinSQL_internal,
                                                StringaWhereSQL,
                                                ProgressBarCaricamentoDati_internal,
                                                My.Resources.Elenco_postazioni & " (" & My.Resources.Unione.ToLower & ")",
                                                PuntatoreAsset_internal,
                                                False) Then

            Application.DoEvents()

            ElencoPostazioni.CaricaTabellaPostazioniAsincrona()

            ElencoPostazioni.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Builds a new list on every read, in SelectedRows order, from each selected row's Tag; with
    ''' no selection it returns an empty list.
    ''' </summary>
    Public ReadOnly Property ListaOggetti As List(Of PuntatoreOggettoPostazione)
        Get
            Dim PuntatorePostazione As PuntatoreOggettoPostazione
            Dim Contatore As Integer
            Dim NumeroOggetti As Integer
            Dim ListaOggettiPostazioni As New List(Of PuntatoreOggettoPostazione)

            NumeroOggetti = GrigliaDatiVB.SelectedRows.Count

            For Contatore = 0 To (NumeroOggetti - 1)

                PuntatorePostazione = CType(GrigliaDatiVB.SelectedRows(Contatore).Tag, PuntatoreOggettoPostazione)

                ListaOggettiPostazioni.Add(PuntatorePostazione)

            Next

            Return ListaOggettiPostazioni

        End Get
    End Property

    Private Sub MenuStripPostazioniSalvaPostazione_Click(ByVal sender As Object,
                                                         ByVal e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneSalva.Click
        ' Only the first selected row is exported; its two SIDs are all the save routine receives
        ' besides the connection.
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal,
                                                        NomeDataBase_internal,
                                                        PuntatoreOggettoPostazione.SIDOrganizzazione,
                                                        PuntatoreOggettoPostazione.SIDPostazione)

    End Sub

    Private Sub MenuStripPostazioneInviaPostazioneA_Click(ByVal sender As Object,
                                                          ByVal e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneInviaA.Click
        Dim StringaXML As String = ""
        Dim NomePostazione As String = ""
        Dim Outlook As Object
        Dim MessaggioOutlook As Object
        Dim VersioneOutlook As Short

        ' The administrator check comes before the XML is written, so when it fails no attachment
        ' file is produced.
        If ModuliComuni_internal.IsAdministrator() Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi,
                   MsgBoxStyle.Exclamation,
                   My.Resources.Attenzione)

            Exit Sub
        End If

        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        ' The returned string is used as the attachment path, and NomePostazione, empty on entry,
        ' is passed along and then used in the subject.
        StringaXML = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal,
                                                                                    NomeDataBase_internal,
                                                                                    PuntatoreOggettoPostazione.SIDOrganizzazione,
                                                                                    PuntatoreOggettoPostazione.SIDPostazione,
                                                                                    NomePostazione)
        Try
            ' Outlook is reached by late-bound COM automation; any failure from creating the
            ' application up to Display is caught and shown with the system's message.
            Outlook = CreateObject("Outlook.application")
            VersioneOutlook = Val(Outlook.GetNameSpace("MAPI").Application.Version)

            MessaggioOutlook = Outlook.createitem(0)

            MessaggioOutlook.Subject = My.Resources.Postazione & ": " & NomePostazione

            MessaggioOutlook.Attachments.Add(StringaXML, 1)

            ' Display only opens the prepared message for the user; the code never sends it.
            MessaggioOutlook.Display()
        Catch ex As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

        End Try

    End Sub

    Private Sub MenuStripPostazioniSalvaQuery_Click(ByVal sender As Object,
                                                    ByVal e As EventArgs) Handles MenuStripPostazioniEsportaQuerySalva.Click

        ' The first selected row is re-read by index before the export, which then takes this
        ' window's distinct flag and its from, join and where parts.
        Me.LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        ' The run of empty strings, False flags and GUID_NULLO values fills parameters that carry
        ' no data for a workstation list query; the window title is passed in two places.
        ModuliComuni_internal.SalvaQueryXMLConDialog350(NomeServer_internal,
                                                        NomeDataBase_internal,
                                                        VersioneDataBase_internal,
                                                        LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI,
                                                        SwSelectWithDistinct_internal,
                                                        StringaFromSQL_internal,
                                                        StringaJoinSQL_internal,
                                                        StringaWhereSQL_internal,
                                                        "",
                                                        "",
                                                        "",
                                                        "",
                                                        "",
                                                        "",
                                                        "",
                                                        "",
                                                        "",
                                                        False,
                                                        False,
                                                        ModuloInizio.GUID_NULLO,
                                                        ModuloInizio.GUID_NULLO,
                                                        Me.TitoloFinestra_internal,
                                                        Me.TitoloFinestra_internal)
    End Sub

    Private Sub MenuStripPostazioneInviaQueryA_Click(ByVal sender As Object,
                                                     ByVal e As EventArgs) Handles MenuStripPostazioniEsportaQueryInviaA.Click
        Dim StringaAllegatoTemporaneo As String = ""
        Dim Outlook As Object
        Dim MessaggioOutlook As Object
        Dim VersioneOutlook As Short

        If ModuliComuni_internal.IsAdministrator() Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi,
                   MsgBoxStyle.Exclamation,
                   My.Resources.Attenzione)

            Exit Sub
        End If

        Me.LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        ' Unlike the save handler, this passes the full query and count statements rather than
        ' their parts, and gets back the path of a temporary attachment.
        StringaAllegatoTemporaneo = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal,
                                                                                         NomeDataBase_internal,
                                                                                         VersioneDataBase_internal,
                                                                                         LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI,
                                                                                         Me.StringaQuerySQL_internal,
                                                                                         Me.StringaCountSQL_internal,
                                                                                         "",
                                                                                         False,
                                                                                         False,
                                                                                         ModuloInizio.GUID_NULLO,
                                                                                         ModuloInizio.GUID_NULLO,
                                                                                         TitoloFinestra_internal,
                                                                                         TitoloFinestra_internal)
        Try
            Outlook = CreateObject("Outlook.application")
            VersioneOutlook = Val(Outlook.GetNameSpace("MAPI").Application.Version)

            MessaggioOutlook = Outlook.createitem(0)

            MessaggioOutlook.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal

            MessaggioOutlook.Attachments.Add(StringaAllegatoTemporaneo, 1)

            MessaggioOutlook.Display()
        Catch ex As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

        End Try

    End Sub

    Private Sub MenuStripPostazioniTrasferisci_Click(ByVal sender As Object,
                                                     ByVal e As EventArgs) Handles MenuStripPostazioniTrasferisci.Click
        Dim PuntatorePostazione As PuntatoreOggettoPostazione
        Dim FinestraPostazioniElaborazioneMultipla As New FormPostazioniElaborazioneMultiplaLog350
        ' Keyed by the workstation SID as text, so the batch form gets the workstations sorted by
        ' that string rather than in grid order; a repeated SID makes Add throw.
        Dim ListaOggettiSelezionatiSortedList As New SortedList(Of String, PuntatoreOggettoPostazione)
        Dim RispostaMsgBox As DialogResult
        Dim NumeroOggettiSelezionati As Integer
        Dim Contatore As Integer

        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count

        ListaOggettiSelezionatiSortedList.Clear()

        For Contatore = 0 To (NumeroOggettiSelezionati - 1)

            PuntatorePostazione = CType(GrigliaDatiVB.SelectedRows(Contatore).Tag, PuntatoreOggettoPostazione)

            ListaOggettiSelezionatiSortedList.Add(PuntatorePostazione.SIDPostazione.ToString, PuntatorePostazione)

        Next

        ' The count check follows the loop, which simply does not run when nothing is selected, so
        ' the early exit leaves the list empty.
        If NumeroOggettiSelezionati = 0 Then

            MsgBox(My.Resources.Nessun_oggetto_selezionato,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

            Exit Sub

        ElseIf NumeroOggettiSelezionati = 1 Then

            ' The confirmation wording depends only on whether one or several rows are selected;
            ' the batch is the same in both cases.
            RispostaMsgBox = MsgBox(My.Resources.La_postazione_selezionata_sarà_trasferita & ". " & My.Resources.Confermi_l_esecuzione,
                                    MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                    My.Resources.Attenzione)
        Else

            RispostaMsgBox = MsgBox(My.Resources.Tutte_le_postazioni_selezionate_saranno_trasferite & ". " & My.Resources.Confermi_l_esecuzione,
                                    MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                    My.Resources.Attenzione)

        End If

        If RispostaMsgBox = MsgBoxResult.Yes Then

            ' LOG_TRASFERIMENTO selects the transfer batch; the exit handler below differs only in
            ' its texts and in LOG_SCARICO.
            FinestraPostazioniElaborazioneMultipla.ShowDialogConDati(NomeServer_internal,
                                                                     NomeDataBase_internal,
                                                                     ConnectionTimeOut_internal,
                                                                     TipoLogElaborazioneMultiplaPostazioni.LOG_TRASFERIMENTO,
                                                                     ListaOggettiSelezionatiSortedList)
            ' Once the batch dialog returns, each selected row is passed by its grid index to
            ' LeggiRigaTabellaPostazioni, so the grid rows are read again after the operation.
            For Contatore = 0 To (GrigliaDatiVB.SelectedRows.Count - 1)

                Me.LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(Contatore).Index)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the transfer handler step by step: the same SID-keyed list, the same zero, one and
    ''' many confirmations, and the same per-row re-read afterwards.
    ''' </summary>
    Private Sub MenuStripPostazioniUscita_Click(ByVal sender As Object,
                                                ByVal e As EventArgs) Handles MenuStripPostazioniUscita.Click
        Dim PuntatorePostazione As PuntatoreOggettoPostazione
        Dim FinestraPostazioniElaborazioneMultipla As New FormPostazioniElaborazioneMultiplaLog350
        Dim ListaOggettiSelezionatiSortedList As New SortedList(Of String, PuntatoreOggettoPostazione)
        Dim RispostaMsgBox As DialogResult
        Dim NumeroOggettiSelezionati As Integer
        Dim Contatore As Integer

        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count

        ListaOggettiSelezionatiSortedList.Clear()

        For Contatore = 0 To (NumeroOggettiSelezionati - 1)

            PuntatorePostazione = CType(GrigliaDatiVB.SelectedRows(Contatore).Tag, PuntatoreOggettoPostazione)

            ListaOggettiSelezionatiSortedList.Add(PuntatorePostazione.SIDPostazione.ToString, PuntatorePostazione)

        Next

        If NumeroOggettiSelezionati = 0 Then

            MsgBox(My.Resources.Nessun_oggetto_selezionato,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

            Exit Sub

        ElseIf NumeroOggettiSelezionati = 1 Then

            RispostaMsgBox = MsgBox(My.Resources.La_postazione_selezionata_sarà_spostata_nella_posizione_di_uscita & ". " & My.Resources.Confermi_l_esecuzione,
                                    MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                    My.Resources.Attenzione)
        Else

            RispostaMsgBox = MsgBox(My.Resources.Tutte_le_postazioni_selezionate_saranno_spostate_nella_posizione_di_uscita & ". " & My.Resources.Confermi_l_esecuzione,
                                    MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                    My.Resources.Attenzione)

        End If

        If RispostaMsgBox = MsgBoxResult.Yes Then

            ' LOG_SCARICO runs the exit batch on the same sorted list the transfer handler would
            ' build.
            FinestraPostazioniElaborazioneMultipla.ShowDialogConDati(NomeServer_internal,
                                                                     NomeDataBase_internal,
                                                                     ConnectionTimeOut_internal,
                                                                     TipoLogElaborazioneMultiplaPostazioni.LOG_SCARICO,
                                                                     ListaOggettiSelezionatiSortedList)

            For Contatore = 0 To (GrigliaDatiVB.SelectedRows.Count - 1)

                Me.LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(Contatore).Index)

            Next

        End If

    End Sub

#End Region 'Gestione menu contestuale

End Class

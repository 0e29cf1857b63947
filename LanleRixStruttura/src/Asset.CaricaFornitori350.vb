' Builds the supplier level of the tree under one organization node, through one SqlConnection
' made from the names in that node's tag. Access-denied children are removed, an optional count
' sizes the progress bar, and two queries read the default supplier and then the others. Each row
' reuses the child with the same SIDFornitore or appends a new node, which gets a chart group and
' contracts folder unless the configuration value is 1. The row then hands NodoContratti to a
' contracts loader, except for a SMALLBUSINESS restore target. Failures add access-denied nodes or
' show a message, and Finally restores the connection, bar, redraw and cursor.
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.DBM
Imports System.ServiceProcess
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports LanleRix.Forms.Utilita

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " 3.5.0 (CARICAMENTI DELL'ALBERO) "
    ''' <summary>
    ''' Fills the children of an organization node with supplier nodes: the default supplier
    ''' (FunzioniRentador.GUID_SISTEMA) first, then the others. NodoPadre.Tag must expose
    ''' NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione.
    ''' NodoEspandi may be Nothing; when set, the supplier with its SIDFornitore is selected,
    ''' expanded and scrolled into view.
    ''' </summary>
    Private Sub CaricaFornitori350(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByVal NodoEspandi As System.Windows.Forms.TreeNode)
        ' Cursor over the parent's children, advanced with NextNode. The removal pass uses it
        ' first. Afterwards it is reset to FirstNode before each supplier row is matched, so no
        ' position carries over from one row to the next.
        Dim NodoScorri As System.Windows.Forms.TreeNode
        ' The supplier node for the current row, whether it was matched or newly appended. The
        ' selection, Expand and EnsureVisible calls act on it. It also holds, for a moment, the
        ' child under test in the removal pass and each access-denied node added after a failure.
        Dim NodoFornitore As System.Windows.Forms.TreeNode
        Dim NodoGrafici As System.Windows.Forms.TreeNode
        Dim NodoBacklog As System.Windows.Forms.TreeNode
        Dim NodoSLA As System.Windows.Forms.TreeNode
        Dim NodoValutazione As System.Windows.Forms.TreeNode
        ' Contracts folder of the current supplier, and the only node passed to the contract
        ' loaders. It is assigned when the folder is created, or when the children of a reused
        ' supplier include one. Otherwise it keeps its last assignment.
        Dim NodoContratti As System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        ' Has two roles. It is first the child index of the removal pass, and then the count of
        ' supplier rows read, which drives the progress bar. The second role starts again from 0
        ' only when the bar is shown.
        Dim i As Long
        ' Together with UltimoIndice, it fixes the bounds of the removal loop once, before any
        ' child is removed.
        Dim Indice As Long
        Dim UltimoIndice As Long
        ' Per-row flag, set to True when a child with the row's SIDFornitore is found. If it is
        ' still False after the scan, the supplier is appended as a new node.
        Dim AlberoScorri As Boolean
        ' One failure flag shared by the open and all three queries. Every later step is guarded
        ' by If Not Errore, so the first failure stops all the queries that would follow it.
        Dim Errore As Boolean
        ' Holds the message of the last caught exception. Only a failed open displays it. After a
        ' failed query the tree shows an access-denied node, and the stored message is not shown.
        Dim DescrizioneErrore As String = ""
        ' The single connection that all three queries use in turn. It is declared without a
        ' value, so the Finally block can tell whether it was ever created.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Reused for the count reader and both supplier readers. Each reader is closed before the
        ' next command is created on the same connection.
        Dim ReadMaster As SqlDataReader = Nothing
        ' Built only from constant fragments. Organization and supplier ids enter the statements
        ' only through parameters.
        Dim SQL As String
        Dim SIDOrganizzazione As Guid
        ' Id of the current row. It is compared with each child's tag during matching, and with
        ' NodoEspandi's tag when deciding which supplier to restore.
        Dim SIDFornitore As Guid
        ' Display text of the current row: the trimmed name plus the optional Predefinito and
        ' disabled suffixes. It is written to new nodes and to matched ones alike.
        Dim DescrizioneFornitore As String
        ' Declared as Long but assigned to the Integer Maximum. The implicit conversion compiles
        ' because the late-bound Tag reads in this method already require Option Strict Off.
        Dim Totale As Long
        ' Records whether this call showed the progress bar. It guards every Value update and the
        ' hide in Finally, so a control without the bar never touches it.
        Dim VisualizzaBarraCaricamento As Boolean
        ' SP is used here only to build the connection string, with ConnectionTimeOut passed in.
        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' The node is marked as opened before any query runs, so the flag stays True even when the
        ' connection or a query fails.
        NodoPadre.Tag.NodoAperto = True
        'Mostra il cursore di attesa...
        RaiseEvent MostraCursoreClessidra()
        ' Redraw is suspended while many nodes are added. EndUpdate is at the end of the method
        ' and is reached on every path, because every database call below catches its own
        ' exception.
        Albero.BeginUpdate()
        ' This Try has only a Finally. If a late-bound Tag read or a tree operation throws, the
        ' exception still leaves the method, but the connection, progress bar, redraw and cursor
        ' are restored first.
        Try
        ' Tag is read late-bound, so a parent tag that lacks any of these members fails at run
        ' time, not at compile time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' SIDOrganizzazione filters all three queries and is copied into the tag of every supplier
        ' node.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        'Svuoto il nodo...
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoScorri = NodoPadre.FirstNode
            ' Indice is always 0, because FirstNode is the first child. With three children the
            ' loop runs over indices 0 to 2, and the bounds are fixed before any removal.
            Indice = NodoPadre.FirstNode.Index
            UltimoIndice = NodoPadre.LastNode.Index
            ' Trace with three children where the middle one is access-denied. At 0 the cursor
            ' moves to the second child and the first is kept. At 1 the cursor moves to the third
            ' and the second is removed. At 2 the third is checked without advancing.
            For i = Indice To UltimoIndice
                NodoFornitore = NodoScorri
                ' The next sibling is read before a possible Remove, because a removed node is
                ' detached and its NextNode can no longer be followed. On the last index there is
                ' no next sibling to read.
                If i <> UltimoIndice Then NodoScorri = NodoScorri.NextNode
                ' Only access-denied children are removed. Supplier nodes from an earlier load
                ' stay with their subtrees and are matched by SIDFornitore below. Every child must
                ' have a tag that exposes TipoNodo, because the property is read late-bound.
                If NodoFornitore.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NodoFornitore.Remove()
                End If
            Next
        End If
        'Connessione al database...
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' If the open fails, no query runs and no node is added. The message is shown by the
        ' MsgBox at the end.
        Try
            ' A failed open is caught here, so the method does not throw for it. Errore then sends
            ' control straight to the message box branch.
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try
        ' Everything from here up to the message box runs only with an open connection.
        If Not Errore Then
            ' The progress bar is optional. Without it, the count query is skipped and progress is
            ' not tracked.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                VisualizzaBarraCaricamento = True
                ' The bar is shown before the count runs, so it is visible even when the count
                ' fails.
                ProgressBarCaricamentoDati_internal.Visible = True
                'Calcolo il numero di Fornitori...
                SQL = "Select count(*) as NumeroRecord"
                SQL = SQL & " from Fornitori"
                SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' A new command is created for each query, each with its own parameter collection,
                ' so @SIDOrganizzazione is added again every time.
                Comando = New SqlCommand(SQL, Connessione)
                ' The Guid is passed as a parameter, so the organization id is never concatenated
                ' into the SQL text.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Try
                    ReadMaster = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescrizioneErrore = ex.Message
                End Try
                ' ReadMaster is still Nothing when ExecuteReader fails, so the reader is used only
                ' on success.
                If Not Errore Then
                    With ReadMaster
                        ' count(*) without GROUP BY always returns exactly one row, so the Else
                        ' branch is not reached by a successful query.
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an SQL int, so GetInt32 matches the column type.
                            Totale = .GetInt32(0)
                            ' With a count of 0, Maximum is 0. Any row that still arrives gives a
                            ' counter of at least 1, which the guards below skip.
                            ProgressBarCaricamentoDati_internal.Maximum = Totale
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count is shown as a red access-denied node. Errore stays True, so
                    ' neither supplier query runs.
                    NodoFornitore = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Red text and the forbidden-supplier icon mark the failure in the tree. No
                    ' message box is shown for a failed query.
                    NodoFornitore.ForeColor = Drawing.Color.Red
                    ' The tag carries only the node type, with no server or supplier fields. That
                    ' type is what the removal pass at the start of the next load uses to delete
                    ' this node.
                    NodoFornitore.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                    NodoFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                End If
            Else
                ' Without a bar, no count query runs. This flag keeps every Value update and the
                ' hide in Finally switched off.
                VisualizzaBarraCaricamento = False
                Errore = False
            End If
            If Not Errore Then
                If VisualizzaBarraCaricamento Then
                    ' i still holds the last index of the removal pass, so it is reset here. The
                    ' default row then sets Value to 1.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If
                ' The filter on GUID_SISTEMA matches at most the default supplier. Only the first
                ' row is read.
                SQL = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
                SQL = SQL & " from Fornitori"
                SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                SQL = SQL & "   and SIDFornitore = @GuidSistema"
                SQL = SQL & " order by DescrizioneFornitore"
                Comando = New SqlCommand(SQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ' The same GUID_SISTEMA value is bound with <> in the second query. The default
                ' supplier is therefore read by exactly one of the two queries and never appears
                ' twice.
                Comando.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)
                Try
                    ReadMaster = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    DescrizioneErrore = ex.Message
                End Try
                If Not Errore Then
                    With ReadMaster
                        ' When the organization has no default supplier row, nothing is added and
                        ' no contracts call is made for it. The other suppliers are still read.
                        If .HasRows Then
                            .Read()
                            If VisualizzaBarraCaricamento Then
                                ' The counter moves before any node work, so the default row
                                ' always counts as 1 when the bar is shown.
                                i += 1
                                ' ProgressBar.Value throws when set above Maximum. The guard
                                ' covers rows added between the count and this read.
                                If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                    ProgressBarCaricamentoDati_internal.Value = i
                                End If
                            End If
                            ' Ordinals 0, 1 and 2 follow the SELECT list SIDFornitore,
                            ' DescrizioneFornitore, SwDisabled. Reordering those columns would
                            ' break these reads.
                            SIDFornitore = .GetGuid(0)
                            ' Only the default supplier gets the Predefinito resource text in
                            ' brackets. A disabled supplier also gets the Disabilitato text in
                            ' upper case. A name "X" that is both becomes "X (Predefinito text)
                            ' (DISABILITATO text)".
                            DescrizioneFornitore = .GetString(1).Trim & " (" & My.Resources.Predefinito & ")"
                            If .GetBoolean(2) Then DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper & ")"
                            'Non svuoto il nodo...
                            NodoScorri = NodoPadre.FirstNode
                            ' Reset for each row, so a match found for an earlier supplier cannot
                            ' stop this one from being appended.
                            AlberoScorri = False
                            ' With no children, there is nothing to match, so the whole subtree is
                            ' built.
                            If NodoPadre.FirstNode Is Nothing Then
                                NodoFornitore = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                ' The supplier tag repeats the parent's context values and adds
                                ' SIDFornitore.
                                NodoFornitore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DescrizioneFornitore)
                                NodoFornitore.Tag.NomeServer = NomeServer
                                NodoFornitore.Tag.NomeDataBase = NomeDataBase
                                NodoFornitore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFornitore.Tag.VersioneDataBase = VersioneDataBase
                                NodoFornitore.Tag.SIDOrganizzazione = SIDOrganizzazione
                                ' SIDFornitore is the key that the matching loop compares on a
                                ' later load and that the NodoEspandi check compares now, so every
                                ' supplier node needs it.
                                NodoFornitore.Tag.SIDFornitore = SIDFornitore
                                ' The supplier icon is used for both the selected and unselected
                                ' state.
                                NodoFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                NodoFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                ' The chart group and the contracts folder are created only when
                                ' ConfigurazioneLanleRix is not 1. Otherwise the supplier node has
                                ' no children.
                                If ConfigurazioneLanleRix <> 1 Then
                                    ' The chart group is added before the contracts folder, so it
                                    ' is displayed above it.
                                    NodoGrafici = NodoFornitore.Nodes.Add(My.Resources.Grafici)
                                    NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoFornitoreGrafici)
                                    NodoGrafici.Tag.NomeServer = NomeServer
                                    NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                    ' This is the same organization id as SIDOrganizzazione, read
                                    ' again from the parent tag.
                                    NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoGrafici.Tag.SIDFornitore = SIDFornitore
                                    ' Folder nodes show the closed icon when not selected and the
                                    ' open icon when selected.
                                    NodoGrafici.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoGrafici.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                    ' Backlog, SLA and evaluation are leaves of the chart group.
                                    ' The contracts folder is a sibling of the chart group, not a
                                    ' child of it.
                                    NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                    ' Backlog, SLA and evaluation are added in this order, which
                                    ' is also their display order inside the chart group.
                                    NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogForniture)
                                    NodoBacklog.Tag.NomeServer = NomeServer
                                    NodoBacklog.Tag.NomeDataBase = NomeDataBase
                                    NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                    NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoBacklog.Tag.SIDFornitore = SIDFornitore
                                    NodoBacklog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoBacklog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)

                                    ' Only the label comes from resources. The SLA suffix in
                                    ' brackets is a literal, so it stays the same in every
                                    ' language.
                                    NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                    NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLATrend)
                                    NodoSLA.Tag.NomeServer = NomeServer
                                    NodoSLA.Tag.NomeDataBase = NomeDataBase
                                    NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                    NodoSLA.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoSLA.Tag.SIDFornitore = SIDFornitore
                                    NodoSLA.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                                    NodoSLA.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)

                                    NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                    NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoOrganizzazioneValutazioni)
                                    NodoValutazione.Tag.NomeServer = NomeServer
                                    NodoValutazione.Tag.NomeDataBase = NomeDataBase
                                    NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                    NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoValutazione.Tag.SIDFornitore = SIDFornitore
                                    NodoValutazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    NodoValutazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)

                                    ' The folder created here starts empty. It is the node passed
                                    ' to the contract loaders further down.
                                    NodoContratti = NodoFornitore.Nodes.Add(My.Resources.Contratti)
                                    NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoContrattiFornitore)
                                    NodoContratti.Tag.NomeServer = NomeServer
                                    NodoContratti.Tag.NomeDataBase = NomeDataBase
                                    NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                    NodoContratti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoContratti.Tag.SIDFornitore = SIDFornitore
                                    NodoContratti.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoContratti.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                End If
                            Else
                                'Verifico se il nodo fornitore è già presente...
                                For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    ' The comparison is late-bound on every child, so each child
                                    ' of the organization node must expose SIDFornitore. The loop
                                    ' does not stop at a match: if two children carry the same id,
                                    ' both are renamed and the last one becomes NodoFornitore.
                                    If NodoScorri.Tag.SIDFornitore = SIDFornitore Then
                                        AlberoScorri = True
                                        NodoFornitore = NodoScorri
                                        ' The text is refreshed so that a rename, or a change in
                                        ' the disabled flag, shows on a reused node.
                                        NodoFornitore.Text = DescrizioneFornitore
                                        'Verifico se il nodo attivita e' gia' presente...
                                        For Each NodoFiglio As System.Windows.Forms.TreeNode In NodoFornitore.Nodes
                                            ' Only the two group nodes are looked for. Chart
                                            ' leaves and any other children are left as they are.
                                            Select Case NodoFiglio.Tag.TipoNodo
                                                Case TipoNodoAlberoStruttura.GruppoContrattiFornitore : NodoContratti = NodoFiglio
                                                Case TipoNodoAlberoStruttura.GruppoFornitoreGrafici : NodoGrafici = NodoFiglio
                                            End Select
                                        Next
                                    End If
                                    ' NextNode is Nothing after the last child, but the loop ends
                                    ' there, so that value is never dereferenced. The bounds are
                                    ' read once, and no child is added during the scan, so each
                                    ' child is visited once.
                                    NodoScorri = NodoScorri.NextNode
                                Next
                                ' A supplier not found among the existing children is appended at
                                ' the end. Alphabetical order therefore holds only on a load into
                                ' an empty node, and reused nodes keep their position.
                                If Not AlberoScorri Then
                                    NodoFornitore = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                    NodoFornitore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DescrizioneFornitore)
                                    NodoFornitore.Tag.NomeServer = NomeServer
                                    NodoFornitore.Tag.NomeDataBase = NomeDataBase
                                    NodoFornitore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFornitore.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFornitore.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFornitore.Tag.SIDFornitore = SIDFornitore
                                    NodoFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                    NodoFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                    ' This is one of four identical subtree builders in the
                                    ' method: two for the default supplier and two for the others.
                                    ' A change to the supplier subtree has to be made in all four.
                                    If ConfigurazioneLanleRix <> 1 Then
                                        NodoGrafici = NodoFornitore.Nodes.Add(My.Resources.Grafici)
                                        NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoFornitoreGrafici)
                                        NodoGrafici.Tag.NomeServer = NomeServer
                                        NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoGrafici.Tag.SIDFornitore = SIDFornitore
                                        NodoGrafici.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoGrafici.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                        NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                        NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogForniture)
                                        NodoBacklog.Tag.NomeServer = NomeServer
                                        NodoBacklog.Tag.NomeDataBase = NomeDataBase
                                        NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                        NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoBacklog.Tag.SIDFornitore = SIDFornitore
                                        NodoBacklog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoBacklog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)

                                        NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                        NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLATrend)
                                        NodoSLA.Tag.NomeServer = NomeServer
                                        NodoSLA.Tag.NomeDataBase = NomeDataBase
                                        NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                        NodoSLA.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoSLA.Tag.SIDFornitore = SIDFornitore
                                        NodoSLA.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                                        NodoSLA.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)

                                        NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                        NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoOrganizzazioneValutazioni)
                                        NodoValutazione.Tag.NomeServer = NomeServer
                                        NodoValutazione.Tag.NomeDataBase = NomeDataBase
                                        NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                        NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoValutazione.Tag.SIDFornitore = SIDFornitore
                                        NodoValutazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                                        NodoValutazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)

                                        NodoContratti = NodoFornitore.Nodes.Add(My.Resources.Contratti)
                                        NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoContrattiFornitore)
                                        NodoContratti.Tag.NomeServer = NomeServer
                                        NodoContratti.Tag.NomeDataBase = NomeDataBase
                                        NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                        NodoContratti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoContratti.Tag.SIDFornitore = SIDFornitore
                                        NodoContratti.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoContratti.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                    End If
                                End If
                            End If
                            ' Only the supplier that matches NodoEspandi is selected, expanded and
                            ' made visible. Every other supplier goes through
                            ' CaricaContratti350PrimoValore.
                            If Not NodoEspandi Is Nothing Then
                                ' NodoEspandi may be the supplier node itself or a contract node,
                                ' as the TipoNodo test below allows. Either way, its tag must
                                ' carry the SIDFornitore of the supplier to restore.
                                If SIDFornitore = NodoEspandi.Tag.SIDFornitore Then
                                    ' NodoFornitore.TreeView is set only because NodoPadre is
                                    ' already attached to a TreeView. It is Nothing for a detached
                                    ' parent.
                                    NodoFornitore.TreeView.SelectedNode = NodoFornitore
                                    ' Under SMALLBUSINESS the matching supplier is still selected,
                                    ' expanded and scrolled to, but no contracts call is made for
                                    ' it. Non-matching suppliers get CaricaContratti350PrimoValore
                                    ' in every configuration.
                                    If ConfigurazioneLanleRix <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                                        ' When the node to restore is a contract, it is passed on
                                        ' so CaricaContratti350 can reach it inside the contracts
                                        ' folder. Any other kind goes through
                                        ' CaricaContratti350PrimoValore.
                                        If NodoEspandi.Tag.TipoNodo = TipoNodoAlberoStruttura.DescrizioneContrattoFornitore Then
                                            ' The contracts folder passed here is the one found on
                                            ' a reused supplier or the one just created above.
                                            CaricaContratti350(NodoContratti, NodoEspandi)
                                        Else
                                            CaricaContratti350PrimoValore(NodoContratti)
                                        End If
                                    End If
                                    ' Expand runs after the contracts call, so the folder has
                                    ' already been handed on before the supplier opens.
                                    NodoFornitore.Expand()
                                    ' EnsureVisible expands any collapsed ancestors and scrolls
                                    ' the tree so that the restored supplier is in view.
                                    NodoFornitore.EnsureVisible()
                                Else
                                    CaricaContratti350PrimoValore(NodoContratti)
                                End If
                            Else
                                CaricaContratti350PrimoValore(NodoContratti)
                            End If
                        End If
                        ' The reader must be closed before the next command runs, because without
                        ' MARS a SqlConnection allows only one open reader at a time.
                        .Close()
                    End With
                    'Carico tutte gli altri Fornitori...
                    SQL = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
                    SQL = SQL & " from Fornitori"
                    SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQL = SQL & "   and SIDFornitore <> @GuidSistema"
                    ' On a load into an empty node, the other suppliers follow the default one in
                    ' description order. Equal descriptions come back in whatever order the server
                    ' returns them.
                    SQL = SQL & " order by DescrizioneFornitore"
                    Comando = New SqlCommand(SQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)
                    Try
                        ReadMaster = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        DescrizioneErrore = ex.Message
                    End Try
                    ' Any default supplier node built above stays in the tree, whatever this query
                    ' returns.
                    If Not Errore Then
                        With ReadMaster
                            ' With no other suppliers the loop is skipped, and the reader is still
                            ' closed below.
                            If .HasRows Then
                                ' Each row advances the same counter that the default supplier
                                ' started. The guard on Maximum applies here as well.
                                Do While .Read()
                                    ' Progress moves before the row is processed, so Value counts
                                    ' rows read, not nodes built.
                                    If VisualizzaBarraCaricamento Then
                                        ' This continues the count begun by the default row. With
                                        ' Maximum 5 and a default present, the other four rows set
                                        ' Value to 2, 3, 4 and 5. With no default row, the count
                                        ' starts from 1.
                                        i += 1
                                        If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                            ProgressBarCaricamentoDati_internal.Value = i
                                        End If
                                    End If
                                    ' The column ordinals are the same as in the default query,
                                    ' because both select lists match.
                                    SIDFornitore = .GetGuid(0)
                                    ' Other suppliers get no Predefinito suffix. Only the disabled
                                    ' flag changes their text.
                                    DescrizioneFornitore = .GetString(1).Trim
                                    If .GetBoolean(2) Then DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper & ")"
                                    'Non svuoto il nodo...
                                    NodoScorri = NodoPadre.FirstNode
                                    AlberoScorri = False
                                    ' The parent is empty only if no default row was added and
                                    ' this is the first other row. Trace with no default and rows
                                    ' A and B into an empty node: A is built here as the first
                                    ' child, then B goes through the scan, finds no match and is
                                    ' appended after A.
                                    If NodoPadre.FirstNode Is Nothing Then
                                        NodoFornitore = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                        NodoFornitore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DescrizioneFornitore)
                                        NodoFornitore.Tag.NomeServer = NomeServer
                                        NodoFornitore.Tag.NomeDataBase = NomeDataBase
                                        NodoFornitore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFornitore.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFornitore.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFornitore.Tag.SIDFornitore = SIDFornitore
                                        NodoFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                        NodoFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                        If ConfigurazioneLanleRix <> 1 Then
                                            NodoGrafici = NodoFornitore.Nodes.Add(My.Resources.Grafici)
                                            NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoFornitoreGrafici)
                                            NodoGrafici.Tag.NomeServer = NomeServer
                                            NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                            NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                            NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoGrafici.Tag.SIDFornitore = SIDFornitore
                                            NodoGrafici.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoGrafici.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                            NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                            NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogForniture)
                                            NodoBacklog.Tag.NomeServer = NomeServer
                                            NodoBacklog.Tag.NomeDataBase = NomeDataBase
                                            NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                            NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoBacklog.Tag.SIDFornitore = SIDFornitore
                                            NodoBacklog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                                            NodoBacklog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)

                                            NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                            NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLATrend)
                                            NodoSLA.Tag.NomeServer = NomeServer
                                            NodoSLA.Tag.NomeDataBase = NomeDataBase
                                            NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                            NodoSLA.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoSLA.Tag.SIDFornitore = SIDFornitore
                                            NodoSLA.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                                            NodoSLA.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)

                                            NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                            NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoOrganizzazioneValutazioni)
                                            NodoValutazione.Tag.NomeServer = NomeServer
                                            NodoValutazione.Tag.NomeDataBase = NomeDataBase
                                            NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                            NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoValutazione.Tag.SIDFornitore = SIDFornitore
                                            NodoValutazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                                            NodoValutazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)

                                            NodoContratti = NodoFornitore.Nodes.Add(My.Resources.Contratti)
                                            NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoContrattiFornitore)
                                            NodoContratti.Tag.NomeServer = NomeServer
                                            NodoContratti.Tag.NomeDataBase = NomeDataBase
                                            NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                            NodoContratti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoContratti.Tag.SIDFornitore = SIDFornitore
                                            NodoContratti.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoContratti.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                        End If
                                    Else
                                        'Verifico se il nodo fornitore è già presente...
                                        For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                            ' The default supplier node is scanned too, but the
                                            ' query excluded its id, so it never matches a row
                                            ' here.
                                            If NodoScorri.Tag.SIDFornitore = SIDFornitore Then
                                                AlberoScorri = True
                                                NodoFornitore = NodoScorri
                                                ' Renaming keeps the node's children, so previously
                                                ' loaded contracts and chart leaves stay under the
                                                ' reused supplier.
                                                NodoFornitore.Text = DescrizioneFornitore
                                                'Verifico se il nodo attivita e' gia' presente...
                                                For Each NodoFiglio As System.Windows.Forms.TreeNode In NodoFornitore.Nodes
                                                    Select Case NodoFiglio.Tag.TipoNodo
                                                        Case TipoNodoAlberoStruttura.GruppoContrattiFornitore : NodoContratti = NodoFiglio
                                                        Case TipoNodoAlberoStruttura.GruppoFornitoreGrafici : NodoGrafici = NodoFiglio
                                                    End Select
                                                Next
                                            End If
                                            NodoScorri = NodoScorri.NextNode
                                        Next
                                        ' A new supplier is appended after all existing children,
                                        ' so it can follow suppliers that sort after it.
                                        If Not AlberoScorri Then
                                            NodoFornitore = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                            NodoFornitore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DescrizioneFornitore)
                                            NodoFornitore.Tag.NomeServer = NomeServer
                                            NodoFornitore.Tag.NomeDataBase = NomeDataBase
                                            NodoFornitore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFornitore.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFornitore.Tag.SIDOrganizzazione = SIDOrganizzazione
                                            NodoFornitore.Tag.SIDFornitore = SIDFornitore
                                            NodoFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                            NodoFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                            ' This is the fourth copy of the supplier subtree. It
                                            ' must stay identical to the other three.
                                            If ConfigurazioneLanleRix <> 1 Then
                                                NodoGrafici = NodoFornitore.Nodes.Add(My.Resources.Grafici)
                                                NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoFornitoreGrafici)
                                                NodoGrafici.Tag.NomeServer = NomeServer
                                                NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                                NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                                NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                                NodoGrafici.Tag.SIDFornitore = SIDFornitore
                                                NodoGrafici.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                NodoGrafici.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                                NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogForniture)
                                                NodoBacklog.Tag.NomeServer = NomeServer
                                                NodoBacklog.Tag.NomeDataBase = NomeDataBase
                                                NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                                NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                                NodoBacklog.Tag.SIDFornitore = SIDFornitore
                                                NodoBacklog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                                                NodoBacklog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)

                                                NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                                NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLATrend)
                                                NodoSLA.Tag.NomeServer = NomeServer
                                                NodoSLA.Tag.NomeDataBase = NomeDataBase
                                                NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                                NodoSLA.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                                NodoSLA.Tag.SIDFornitore = SIDFornitore
                                                NodoSLA.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                                                NodoSLA.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)

                                                NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                                NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoOrganizzazioneValutazioni)
                                                NodoValutazione.Tag.NomeServer = NomeServer
                                                NodoValutazione.Tag.NomeDataBase = NomeDataBase
                                                NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                                NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                                NodoValutazione.Tag.SIDFornitore = SIDFornitore
                                                NodoValutazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                                                NodoValutazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)

                                                NodoContratti = NodoFornitore.Nodes.Add(My.Resources.Contratti)
                                                NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoContrattiFornitore)
                                                NodoContratti.Tag.NomeServer = NomeServer
                                                NodoContratti.Tag.NomeDataBase = NomeDataBase
                                                NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                                NodoContratti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                                NodoContratti.Tag.SIDFornitore = SIDFornitore
                                                NodoContratti.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                NodoContratti.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                            End If
                                        End If
                                    End If
                                    ' This is the same restore rule as for the default supplier:
                                    ' only the match to NodoEspandi is selected and expanded.
                                    If Not NodoEspandi Is Nothing Then
                                        ' Checked for every row, so a restore target among the
                                        ' other suppliers is found whatever its position in
                                        ' description order.
                                        If SIDFornitore = NodoEspandi.Tag.SIDFornitore Then
                                            NodoFornitore.TreeView.SelectedNode = NodoFornitore
                                            ' The same SMALLBUSINESS rule applies as for the
                                            ' default supplier: selection and expansion happen,
                                            ' but the contracts call does not.
                                            If ConfigurazioneLanleRix <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                                                If NodoEspandi.Tag.TipoNodo = TipoNodoAlberoStruttura.DescrizioneContrattoFornitore Then
                                                    CaricaContratti350(NodoContratti, NodoEspandi)
                                                Else
                                                    CaricaContratti350PrimoValore(NodoContratti)
                                                End If
                                            End If
                                            NodoFornitore.Expand()
                                            NodoFornitore.EnsureVisible()
                                        Else
                                            CaricaContratti350PrimoValore(NodoContratti)
                                        End If
                                    Else
                                        CaricaContratti350PrimoValore(NodoContratti)
                                    End If
                                Loop
                            End If
                            ' The reader is closed after the last row, or straight away when there
                            ' were none. The connection itself is closed in Finally.
                            .Close()
                        End With
                    Else
                        ' A failed query for the other suppliers leaves the default supplier in
                        ' place and adds a red access-denied node after it.
                        NodoFornitore = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        ' As after a failed count, this node's tag holds only its type, so the
                        ' next load removes it before querying.
                        NodoFornitore.ForeColor = Drawing.Color.Red
                        NodoFornitore.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                        NodoFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                        NodoFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                    End If
                Else
                    ' A failed query for the default supplier stops the load there, and the other
                    ' suppliers are not queried.
                    NodoFornitore = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFornitore.ForeColor = Drawing.Color.Red
                    NodoFornitore.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                    NodoFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                End If
            End If
        Else
            ' Only a failed open reaches this message. Query failures are shown as access-denied
            ' nodes instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Nothing check covers an exception raised before the connection was created, such as
        ' a missing member on the parent tag. Close is also accepted on a connection whose Open
        ' failed.
        If Not Connessione Is Nothing Then Connessione.Close()
        ' The bar is hidden only when this method showed it.
        If VisualizzaBarraCaricamento Then ProgressBarCaricamentoDati_internal.Visible = False
        ' Paired with BeginUpdate at the top. Because it is in Finally, redraw resumes even when
        ' the method exits through an exception.
        Albero.EndUpdate()
        'Visualizza il cursore di default...
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
#End Region
End Class

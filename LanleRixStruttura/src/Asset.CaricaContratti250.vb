' Builds the contract level of a tree of structure nodes: for an organization node it reads that
' organization's contracts from SQL Server and adds one subtree per contract under the node.
' Server, database, configuration, schema version and organization identifier are read from the
' parent node's Tag and copied onto every node created here, so later loaders can work from any
' child alone. Informative message nodes left by an earlier attempt are removed first, then an
' optional count query sizes the progress bar before the main query fills the tree. Coverage and
' priority folders are filled by version-specific loaders, and a Finally block always restores the
' tree, cursor and progress bar.
Imports LanleRix.Forms
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Metodi Privati"

    ''' <summary>
    ''' Expects NodoPadre.Tag to be a late-bound object exposing NodoAperto, NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione; a Nothing Tag
    ''' fails on the first line. Children are only added or renamed here: a contract already in the
    ''' tree but missing from the query result is left where it is.
    ''' </summary>
    Private Sub CaricaContratti250(ByRef NodoPadre As TreeNode)

        ' Step of both For loops that walk sibling nodes by index.
        Const PASSO As Long = 1

        Dim x As Long
        Dim i As Long
        Dim NodoNuovoRaggruppamento As New TreeNode
        Dim NodoNuovoDataBase As TreeNode
        Dim NodoNuovoComponente As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim NumeroNodi As Long
        Dim Nodo As TreeNode
        Dim NodoTrovato As Boolean
        Dim stringaconnessione As String
        Dim connessione As System.Data.SqlClient.SqlConnection
        Dim comandoSelect As System.Data.SqlClient.SqlCommand
        Dim myReader As System.Data.SqlClient.SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim MessaggioErrore As String
        Dim TestoComando As String
        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String
        Dim NumeroRecord As Long
        Dim ControlloRappresentazioneGrafica As Boolean
        Dim StoredProcedure As LanleRix.StoredProcedures.SP

        ' Set before the connection is tried, so the node counts as opened even when loading fails
        ' and only the error message box is shown.
        NodoPadre.Tag.NodoAperto = True
        ' Paired with MostraCursoreDefault in the Finally block, so the hourglass is cleared on
        ' every exit path.
        RaiseEvent MostraCursoreClessidra()
        '----------------------------------------------------------------------------------
        Albero.BeginUpdate()
        '----------------------------------------------------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        ' These four values, together with the parent's SIDOrganizzazione, are stamped unchanged
        ' on each contract node and each folder and leaf below it.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' Used here only to build the connection string from server and database name, with the
        ' control's connection timeout.
        StoredProcedure = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        '----------------------------------------------------------------------------------
        If Not NodoPadre.FirstNode Is Nothing Then
            '----------------------------------------------------------------------------------
            Nodo = NodoPadre.FirstNode
            ' The upper bound is taken once, before any removal. With three children at indexes 0
            ' to 2 and a message node at index 1, the loop still runs three times and walks by
            ' NextNode, so removing one node does not make it skip or repeat a sibling.
            i = NodoPadre.LastNode.Index
            For x = NodoPadre.FirstNode.Index To i Step PASSO
                NodoNuovoRaggruppamento = Nodo
                ' Nodo is moved on before the current node is removed, because a removed node no
                ' longer links to its old siblings. On the last index there is no next node to
                ' move to.
                If x <> i Then Nodo = Nodo.NextNode
                With NodoNuovoRaggruppamento
                    If .Tag.TipoNodo = TipoNodoAlberoStruttura.MessaggioInformativo Then
                        ' Drops access-denied nodes left by an earlier failed load, so a retry
                        ' does not stack a second one.
                        NodoNuovoRaggruppamento.Remove()
                    End If
                End With
            Next
            '----------------------------------------------------------------------------------
        End If
        '----------------------------------------------------------------------------------
        'conntessione al data base
        stringaconnessione = StoredProcedure.StringaConnessione(NomeServer, NomeDataBase)
        ' Created outside the Try so the Finally block can always call Close on it; closing a
        ' connection that never opened does nothing.
        connessione = New System.Data.SqlClient.SqlConnection(stringaconnessione)
        ' The outer Try has no Catch. It exists so the cleanup in Finally runs even when something
        ' later in the method throws.
        Try
        Try
            ' Failures to open are not rethrown. They are kept in ErroreConnessione and
            ' MessaggioErrore and reported in the message box at the end.
            connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try
        '----------------------------------------------------------------------------------
        If Not ErroreConnessione Then
            '-------------------------------------------------------------------
            'inizio ricerca elementi da inserire nell'Albero 
            '-------------------------------------------------------------------
            'conteggio record nel data base
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' Records that the progress bar was shown, so it is updated during the load and
                ' hidden again in Finally. The count query is only run when there is a bar to
                ' size.
                ControlloRappresentazioneGrafica = True
                ProgressBarCaricamentoDati_internal.Visible = True
                TestoComando = "Select count(*) as NumeroRecord"
                TestoComando = TestoComando & " from Contratti"
                TestoComando = TestoComando & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The system contract is excluded here and in the main query in the same way, so
                ' the count matches the number of rows the main query returns.
                TestoComando = TestoComando & "   and SIDContratto <> '" & FunzioniRentador.GUID_SISTEMA.ToString & "'"
                comandoSelect = New System.Data.SqlClient.SqlCommand(TestoComando, connessione)
                ' The organization identifier is passed as a parameter holding its string form.
                comandoSelect.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    myReader = comandoSelect.ExecuteReader
                Catch ex As Exception
                    ' An error here is treated as a permission problem: no main query is run, and
                    ' a red access-denied node is added instead.
                    ErroreComando = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreComando Then
                    With myReader
                        ' A count query always returns one row, so the Else branch only guards
                        ' against an empty reader.
                        If .HasRows() = True Then
                            .Read()
                            ' count(*) comes back as an Integer, so it is read with GetInt32 even
                            ' though NumeroRecord is a Long.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                    End With
                    ' The reader must be closed before the next command on the same connection can
                    ' open its own reader. Setting it to Nothing stops Finally from closing it a
                    ' second time.
                    myReader.Close()
                    myReader = Nothing
                Else
                    'metto una icona con una metafora di accesso negato
                    NodoNuovoRaggruppamento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Shown in red with the forbidden-contract icon. It is tagged
                    ' MessaggioInformativo so the removal loop above deletes it the next time this
                    ' method runs.
                    NodoNuovoRaggruppamento.ForeColor = Drawing.Color.Red
                    NodoNuovoRaggruppamento.Tag = New TipoNodo(TipoNodoAlberoStruttura.MessaggioInformativo)
                    NodoNuovoRaggruppamento.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    NodoNuovoRaggruppamento.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
            Else
                ' Without a progress bar the count step is skipped. ErroreComando is cleared so
                ' the main query still runs.
                ControlloRappresentazioneGrafica = False
                ErroreComando = False
            End If
            '----------------------------------------------------------------------------------
            If Not ErroreComando Then
                If ControlloRappresentazioneGrafica Then
                    'inizializzo la progress bar
                    x = 0
                    ' x is reused as the row counter for the progress bar, now that the removal
                    ' loop no longer needs it.
                    ProgressBarCaricamentoDati_internal.Value = x
                End If
                'comando per caricare tutti i contratti assegnati all'Organizzazione
                TestoComando = "Select SIDContratto, DescrizioneContratto"
                TestoComando = TestoComando & " from Contratti"
                TestoComando = TestoComando & " where SIDOrganizzazione = @SIDOrganizzazione"
                TestoComando = TestoComando & "   and SIDContratto <> '" & FunzioniRentador.GUID_SISTEMA.ToString & "'"
                ' Sorting by description decides the order in which new contract nodes are
                ' appended under the parent.
                TestoComando = TestoComando & " order by DescrizioneContratto"
                comandoSelect = New System.Data.SqlClient.SqlCommand(TestoComando, connessione)
                comandoSelect.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    ' A failure here leads to the same access-denied node as a failed count query.
                    myReader = comandoSelect.ExecuteReader
                Catch ex As Exception
                    ErroreComando = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreComando Then
                    With myReader
                        If .HasRows() = True Then
                            ' One pass per contract row. Each row either renames an existing
                            ' contract node or adds a full new subtree.
                            Do While .Read()
                                'aggiorno la progress bar
                                If ControlloRappresentazioneGrafica Then
                                    x = x + 1
                                    ' The value is capped at Maximum in case more rows come back
                                    ' than were counted, for example when a contract is added
                                    ' between the two queries. With Maximum 10, an 11th row leaves
                                    ' Value at 10 instead of going past the maximum.
                                    If x <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = x
                                End If
                                'inizializzo gli attibuti
                                SIDContratto = .GetGuid(0)
                                ' The description is trimmed so padded text does not show in the
                                ' node label.
                                DescrizioneContratto = Trim(.GetString(1))
                                ' Reset for each row, so the sibling scan below always starts from
                                ' the first child.
                                Nodo = NodoPadre.FirstNode
                                NodoTrovato = False
                                '--------------------------------------------------
                                If NodoPadre.FirstNode Is Nothing Then
                                    '--------------------------------------------------
                                    'nessun nodo presente aggiungo tutti i nodi trovati
                                    '--------------------------------------------------
                                    NodoNuovoRaggruppamento = NodoPadre.Nodes.Add(DescrizioneContratto)
                                    ' Every node in the subtree gets a TipoNodo of its own kind
                                    ' but the same server, database, configuration, version,
                                    ' organization and contract.
                                    NodoNuovoRaggruppamento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Contratto)
                                    NodoNuovoRaggruppamento.Tag.NomeServer = NomeServer
                                    NodoNuovoRaggruppamento.Tag.NomeDataBase = NomeDataBase
                                    NodoNuovoRaggruppamento.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoNuovoRaggruppamento.Tag.VersioneDataBase = VersioneDataBase
                                    NodoNuovoRaggruppamento.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoNuovoRaggruppamento.Tag.SIDContratto = SIDContratto
                                    ' Icons are looked up by key in the dynamic image list. A
                                    ' missing key returns -1 from IndexOfKey.
                                    NodoNuovoRaggruppamento.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                    NodoNuovoRaggruppamento.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                    'Grafici
                                    NodoNuovoDataBase = NodoNuovoRaggruppamento.Nodes.Add(My.Resources.Grafici)
                                    NodoNuovoDataBase.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaGrafici)
                                    NodoNuovoDataBase.Tag.NomeServer = NomeServer
                                    NodoNuovoDataBase.Tag.NomeDataBase = NomeDataBase
                                    NodoNuovoDataBase.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoNuovoDataBase.Tag.VersioneDataBase = VersioneDataBase
                                    NodoNuovoDataBase.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoNuovoDataBase.Tag.SIDContratto = SIDContratto
                                    NodoNuovoDataBase.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoNuovoDataBase.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    'Backlog
                                    NodoNuovoComponente = NodoNuovoDataBase.Nodes.Add(My.Resources.Backlog)
                                    NodoNuovoComponente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Backlog)
                                    NodoNuovoComponente.Tag.NomeServer = NomeServer
                                    NodoNuovoComponente.Tag.NomeDataBase = NomeDataBase
                                    NodoNuovoComponente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoNuovoComponente.Tag.VersioneDataBase = VersioneDataBase
                                    NodoNuovoComponente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoNuovoComponente.Tag.SIDContratto = SIDContratto
                                    NodoNuovoComponente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoNuovoComponente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    'SLA
                                    NodoNuovoComponente = NodoNuovoDataBase.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                    NodoNuovoComponente.Tag = New TipoNodo(TipoNodoAlberoStruttura.SLA)
                                    NodoNuovoComponente.Tag.NomeServer = NomeServer
                                    NodoNuovoComponente.Tag.NomeDataBase = NomeDataBase
                                    NodoNuovoComponente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoNuovoComponente.Tag.VersioneDataBase = VersioneDataBase
                                    NodoNuovoComponente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoNuovoComponente.Tag.SIDContratto = SIDContratto
                                    NodoNuovoComponente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoNuovoComponente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    'Coperture
                                    NodoNuovoDataBase = NodoNuovoRaggruppamento.Nodes.Add(My.Resources.Coperture)
                                    NodoNuovoDataBase.Tag = New TipoNodo(TipoNodoAlberoStruttura.Coperture)
                                    NodoNuovoDataBase.Tag.NomeServer = NomeServer
                                    NodoNuovoDataBase.Tag.NomeDataBase = NomeDataBase
                                    NodoNuovoDataBase.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoNuovoDataBase.Tag.VersioneDataBase = VersioneDataBase
                                    NodoNuovoDataBase.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoNuovoDataBase.Tag.SIDContratto = SIDContratto
                                    NodoNuovoDataBase.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoNuovoDataBase.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    'coperture
                                    If VersioneDataBase <= New Version(3, 0, 1) Then
                                        'richiamo la vecchia funzione
                                        CaricaContrattiTipiCopertura250PrimoValore(NodoNuovoDataBase)
                                    Else
                                        'richiamo la nuova funziona
                                        CaricaContrattiTipiCopertura302PrimoValore(NodoNuovoDataBase)
                                    End If
                                    'priorità
                                    NodoNuovoDataBase = NodoNuovoRaggruppamento.Nodes.Add(My.Resources.Priorità)
                                    ' The priority folder also gets its first contents straight
                                    ' away, from a loader chosen by the same version rule as the
                                    ' coverage folder.
                                    NodoNuovoDataBase.Tag = New TipoNodo(TipoNodoAlberoStruttura.Priorità)
                                    NodoNuovoDataBase.Tag.NomeServer = NomeServer
                                    NodoNuovoDataBase.Tag.NomeDataBase = NomeDataBase
                                    NodoNuovoDataBase.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoNuovoDataBase.Tag.VersioneDataBase = VersioneDataBase
                                    NodoNuovoDataBase.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoNuovoDataBase.Tag.SIDContratto = SIDContratto
                                    NodoNuovoDataBase.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoNuovoDataBase.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    ' Example: a database at 3.0.1 uses
                                    ' CaricaContrattiTipiPriorità250PrimoValore, while one at
                                    ' 3.0.2 or 3.1 uses the 302 variant.
                                    If VersioneDataBase <= New Version(3, 0, 1) Then
                                        'richiamo la vecchia funzione
                                        CaricaContrattiTipiPriorità250PrimoValore(NodoNuovoDataBase)
                                    Else
                                        'richiamo la nuova funziona
                                        CaricaContrattiTipiPriorità302PrimoValore(NodoNuovoDataBase)
                                    End If
                                    '--------------------------------------------------
                                Else
                                    ' Linear scan of the existing children. The bound is fixed at
                                    ' the start of the loop, and the loop does not stop at the
                                    ' first match, so every child is checked for each row.
                                    For NumeroNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index Step PASSO
                                        ' GUIDs are compared through their string form. The
                                        ' late-bound Tag of each child must expose SIDContratto
                                        ' for this to work.
                                        If Nodo.Tag.SIDContratto.ToString = SIDContratto.ToString Then
                                            NodoTrovato = True
                                            NodoNuovoRaggruppamento = Nodo
                                            With NodoNuovoRaggruppamento
                                                ' Only the label of a contract already in the tree
                                                ' is refreshed. Its folders and leaves are kept as
                                                ' they are and not rebuilt.
                                                .Text = DescrizioneContratto
                                            End With
                                        End If
                                        ' Moves to the next sibling by link, alongside the index
                                        ' counter NumeroNodi.
                                        Nodo = Nodo.NextNode
                                    Next
                                    ' The row matched no existing child, so a full subtree is
                                    ' appended after the current children.
                                    If Not NodoTrovato Then
                                        '--------------------------------------------------
                                        NodoNuovoRaggruppamento = NodoPadre.Nodes.Add(DescrizioneContratto)
                                        ' Builds the same subtree as the empty-parent branch
                                        ' above. A change to one branch's layout, tags or icons
                                        ' has to be made in the other as well.
                                        NodoNuovoRaggruppamento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Contratto)
                                        NodoNuovoRaggruppamento.Tag.NomeServer = NomeServer
                                        NodoNuovoRaggruppamento.Tag.NomeDataBase = NomeDataBase
                                        NodoNuovoRaggruppamento.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoNuovoRaggruppamento.Tag.VersioneDataBase = VersioneDataBase
                                        NodoNuovoRaggruppamento.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoNuovoRaggruppamento.Tag.SIDContratto = SIDContratto
                                        NodoNuovoRaggruppamento.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                        NodoNuovoRaggruppamento.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                        'Grafici
                                        NodoNuovoDataBase = NodoNuovoRaggruppamento.Nodes.Add(My.Resources.Grafici)
                                        NodoNuovoDataBase.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaGrafici)
                                        NodoNuovoDataBase.Tag.NomeServer = NomeServer
                                        NodoNuovoDataBase.Tag.NomeDataBase = NomeDataBase
                                        NodoNuovoDataBase.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoNuovoDataBase.Tag.VersioneDataBase = VersioneDataBase
                                        NodoNuovoDataBase.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoNuovoDataBase.Tag.SIDContratto = SIDContratto
                                        NodoNuovoDataBase.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoNuovoDataBase.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        'Backlog
                                        NodoNuovoComponente = NodoNuovoDataBase.Nodes.Add(My.Resources.Backlog)
                                        NodoNuovoComponente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Backlog)
                                        NodoNuovoComponente.Tag.NomeServer = NomeServer
                                        NodoNuovoComponente.Tag.NomeDataBase = NomeDataBase
                                        NodoNuovoComponente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoNuovoComponente.Tag.VersioneDataBase = VersioneDataBase
                                        NodoNuovoComponente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoNuovoComponente.Tag.SIDContratto = SIDContratto
                                        NodoNuovoComponente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoNuovoComponente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        'SLA
                                        NodoNuovoComponente = NodoNuovoDataBase.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                        NodoNuovoComponente.Tag = New TipoNodo(TipoNodoAlberoStruttura.SLA)
                                        NodoNuovoComponente.Tag.NomeServer = NomeServer
                                        NodoNuovoComponente.Tag.NomeDataBase = NomeDataBase
                                        NodoNuovoComponente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoNuovoComponente.Tag.VersioneDataBase = VersioneDataBase
                                        NodoNuovoComponente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoNuovoComponente.Tag.SIDContratto = SIDContratto
                                        NodoNuovoComponente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        NodoNuovoComponente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        'Coperture
                                        NodoNuovoDataBase = NodoNuovoRaggruppamento.Nodes.Add(My.Resources.Coperture)
                                        NodoNuovoDataBase.Tag = New TipoNodo(TipoNodoAlberoStruttura.Coperture)
                                        NodoNuovoDataBase.Tag.NomeServer = NomeServer
                                        NodoNuovoDataBase.Tag.NomeDataBase = NomeDataBase
                                        NodoNuovoDataBase.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoNuovoDataBase.Tag.VersioneDataBase = VersioneDataBase
                                        NodoNuovoDataBase.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoNuovoDataBase.Tag.SIDContratto = SIDContratto
                                        NodoNuovoDataBase.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoNuovoDataBase.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        'coperture
                                        If VersioneDataBase <= New Version(3, 0, 1) Then
                                            'richiamo la vecchia funzione
                                            CaricaContrattiTipiCopertura250PrimoValore(NodoNuovoDataBase)
                                        Else
                                            'richiamo la nuova funziona
                                            CaricaContrattiTipiCopertura302PrimoValore(NodoNuovoDataBase)
                                        End If
                                        'priorità
                                        NodoNuovoDataBase = NodoNuovoRaggruppamento.Nodes.Add(My.Resources.Priorità)
                                        NodoNuovoDataBase.Tag = New TipoNodo(TipoNodoAlberoStruttura.Priorità)
                                        NodoNuovoDataBase.Tag.NomeServer = NomeServer
                                        NodoNuovoDataBase.Tag.NomeDataBase = NomeDataBase
                                        NodoNuovoDataBase.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoNuovoDataBase.Tag.VersioneDataBase = VersioneDataBase
                                        NodoNuovoDataBase.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoNuovoDataBase.Tag.SIDContratto = SIDContratto
                                        NodoNuovoDataBase.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoNuovoDataBase.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        ' Same version rule as the coverage loader: versions up to
                                        ' 3.0.1 use the 250 loader, higher ones use the 302
                                        ' loader.
                                        If VersioneDataBase <= New Version(3, 0, 1) Then
                                            'richiamo la vecchia funzione
                                            CaricaContrattiTipiPriorità250PrimoValore(NodoNuovoDataBase)
                                        Else
                                            'richiamo la nuova funziona
                                            CaricaContrattiTipiPriorità302PrimoValore(NodoNuovoDataBase)
                                        End If
                                        '--------------------------------------------------
                                    End If
                                End If
                                '----------------------------------------------------------------------------------
                            Loop
                        End If
                    End With
                    ' Closed and cleared on the normal path, as after the count query, so Finally
                    ' finds nothing left to close.
                    myReader.Close()
                    myReader = Nothing
                Else
                    'metto una icona con una metafora di accesso negato
                    NodoNuovoRaggruppamento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Tagged as an informative message so it is removed on the next load, like the
                    ' one from the count-query failure.
                    NodoNuovoRaggruppamento.ForeColor = Drawing.Color.Red
                    NodoNuovoRaggruppamento.Tag = New TipoNodo(TipoNodoAlberoStruttura.MessaggioInformativo)
                    NodoNuovoRaggruppamento.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    NodoNuovoRaggruppamento.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
            End If
            '-------------------------------------------------------------------
            connessione.Close()
            '-------------------------------------------------------------------
        Else
            ' Only a connection failure shows a message box. Command failures are shown as tree
            ' nodes, and their message text is not displayed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        '-------------------------------------------------------------------
        Finally
        ' Hides the progress bar only if this call showed it.
        If ControlloRappresentazioneGrafica Then ProgressBarCaricamentoDati_internal.Visible = False
        '-------------------------------------------------------------------
        Albero.EndUpdate()
        '-------------------------------------------------------------------
        RaiseEvent MostraCursoreDefault()
        ' Only true if an exception left a reader open, since both normal paths set myReader to
        ' Nothing after closing it.
        If Not myReader Is Nothing Then myReader.Close()
        ' On the success path the connection was already closed above. Closing it again, or
        ' closing one that never opened, does nothing.
        connessione.Close()
        End Try

    End Sub

#End Region

End Class

' Fills a support-group node of the structure tree with one child per operator read from the
' GruppiSupportoOperatori table, and gives each operator a chart folder with four chart nodes. The
' method first clears any access-denied children left by an earlier load, then opens a connection.
' If a progress bar is set, it runs a count query to size the bar, then runs the operator query
' and merges each row into the existing children by operator SID. Server, database, configuration,
' version and SIDs are copied from the parent's Tag onto every node it creates, so each node can
' later query the same database alone. The tree update and the cursor events are started together
' and undone together in a Finally block, so the tree and cursor are restored even when an
' exception escapes.
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware

Imports System.Xml.Linq
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports LanleRix.ImageControls

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Variabili Private Friend"
#End Region


#Region "Metodi Private"

    ''' <summary>
    ''' Loads or refreshes the operators under NodoPadre. Tag members are resolved late-bound at run
    ''' time, so the parent's Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDOrganizzazione, SIDGruppoSupporto and a writable NodoAperto. Operator
    ''' nodes are only added or renamed here; none is removed, except access-denied nodes.
    ''' </summary>
    Private Sub CaricaOperatori250(ByRef NodoPadre As TreeNode)

        'Dichiarazioni
        Dim NodoFiglio1 As New TreeNode, NodoFiglio2 As New TreeNode, NodoFiglio3 As New TreeNode
        Dim NomeServerOperatore As String
        Dim NomeDataBaseOperatore As String
        Dim ConfigurazioneLanleRixOperatore As ConfigurazioneLanleRix
        Dim VersioneDataBaseOperatore As Version
        ' Contatore is reused: first as the child index while deleting, then as the count of rows
        ' read for the progress bar. NumeroRecord likewise serves as the last index and later as a
        ' loop variable.
        Dim Contatore, NumeroRecord As Long
        Dim NodoOperatore As Boolean
        Dim NodoAttuale As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErroreLettura As Boolean, ErroreQuery As Boolean
        Dim MessaggioErrore As String
        Dim Istruzione As String
        Dim SIDOperatore As Guid
        Dim Operatore, LoginOperatore As String
        Dim NumeroRecordEstratti As Long
        ' True only when a progress bar exists and the count query was attempted; it decides
        ' whether the bar is advanced and hidden again.
        Dim BarraCaricamentoDati As Boolean
        Dim ProcedureDB As New SP(ConnectionTimeOut_internal)


        ' Marks the parent as expanded before any data is read, so the flag is set even if loading
        ' later fails.
        NodoPadre.Tag.NodoAperto = True
        ' Paired with MostraCursoreDefault in the Finally block, so the wait cursor is always
        ' reset.
        RaiseEvent MostraCursoreClessidra()
        ' Suspends tree repainting while many nodes are added; EndUpdate in the Finally block must
        ' always follow, or the tree would stop redrawing.
        Albero.BeginUpdate()
        ' These four values are read once and copied onto every new node, so all descendants point
        ' at the same server and database as the parent.
        NomeServerOperatore = NodoPadre.Tag.NomeServer
        NomeDataBaseOperatore = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRixOperatore = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBaseOperatore = NodoPadre.Tag.VersioneDataBase

        ' Elimino eventuali nodi fratello
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Walks the children by NextNode instead of by index, because removing a node shifts
            ' the indexes of the nodes after it.
            NodoAttuale = NodoPadre.FirstNode
            ' The upper bound is taken once, before any removal. For example, with children at
            ' indexes 0 to 3, the loop runs four times no matter how many are removed.
            NumeroRecord = NodoPadre.LastNode.Index
            For Contatore = NodoPadre.FirstNode.Index To NumeroRecord
                NodoFiglio1 = NodoAttuale
                ' The next node is read before the current one may be removed, since a removed
                ' node no longer has a next sibling. On the last pass (Contatore = 3 in the
                ' example) there is no next node to fetch.
                If Contatore <> NumeroRecord Then NodoAttuale = NodoAttuale.NextNode
                ' Only access-denied placeholders from a previous failed load are dropped;
                ' operator nodes stay so they can be matched and renamed below.
                If NodoFiglio1.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then NodoFiglio1.Remove()
            Next
        End If

        ' Istruzione
        Connessione = New SqlConnection(ProcedureDB.StringaConnessione(NomeServerOperatore, NomeDataBaseOperatore))
        ' The outer Try only carries a Finally: it closes the reader and connection, hides the
        ' bar, ends the tree update and restores the cursor on every exit path.
        Try

        ' Apro la connessione
        ErroreLettura = False
        ' A failed Open is caught and recorded rather than thrown; the message is shown to the
        ' user further down and nothing is loaded.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLettura = True
            MessaggioErrore = ex.Message
        End Try

        ' From here on the connection is open; every query below depends on it.
        If ErroreLettura = False Then
            ' The count query runs only when a progress bar is attached; without one the count is
            ' not needed.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                BarraCaricamentoDati = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' Istruzione SQL
                Istruzione = "Select count(*) as NumeroRecord"
                ' count(*) over the same filter as the operator query below, so the bar's Maximum
                ' matches the number of rows that will be read.
                Istruzione = Istruzione & " from GruppiSupportoOperatori"
                Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione = Istruzione & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                Comando = New SqlCommand(Istruzione, Connessione)
                ' Both SIDs are passed in their string form and compared by SQL Server against the
                ' table's columns.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)
                ErroreQuery = False
                ' A query failure is caught so that an access-denied node can be shown instead of
                ' an error.
                Try
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreQuery = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreQuery = False Then
                    With Reader
                        ' Calcolo il numero di record
                        If .HasRows = True Then
                            ' A count query always returns one row; the Else branch only guards
                            ' the case where none comes back.
                            .Read()
                            ' count(*) is an int in SQL Server, so GetInt32 matches its type. A
                            ' result of 5 sets the bar's Maximum to 5.
                            NumeroRecordEstratti = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordEstratti
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the same connection runs the next
                        ' command.
                        .Close()
                    End With
                Else
                    ' When even the count query fails, a red access-denied child is added, and
                    ' ErroreQuery stays True so the operator query is skipped.
                    NodoFiglio1 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio1.ForeColor = Color.Red
                    NodoFiglio1.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    NodoFiglio1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                End If
            Else
                ' Without a progress bar the count step is skipped, and ErroreQuery is cleared so
                ' the operator query still runs.
                BarraCaricamentoDati = False
                ErroreQuery = False
            End If

            ' False here either because the count query succeeded or because it was never run.
            If ErroreQuery = False Then
                If BarraCaricamentoDati = True Then
                    ' Restarts the bar at zero; Contatore is now the number of operator rows read
                    ' so far.
                    Contatore = 0
                    ProgressBarCaricamentoDati_internal.Value = Contatore
                End If

                ' Istruzione SQL
                Istruzione = "Select SIDOperatore, DescrizioneOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore"
                Istruzione = Istruzione & " from GruppiSupportoOperatori"
                Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione = Istruzione & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                ' Rows come back sorted by description, so new nodes are appended in alphabetical
                ' order. Existing nodes keep their current position.
                Istruzione = Istruzione & " order by DescrizioneOperatore"
                ' Parameters are added again because this is a new command object on the same open
                ' connection.
                Comando = New SqlCommand(Istruzione, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)
                ErroreQuery = False
                Try
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreQuery = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreQuery = False Then
                    With Reader
                        ' Estraggo i dati
                        If .HasRows = True Then
                            ' Each row is either merged into an existing operator node or added as
                            ' a new one with its chart subtree.
                            Do While .Read = True
                                ' Avanzo la barra del caricamento dei dati
                                If BarraCaricamentoDati = True Then
                                    Contatore = Contatore + 1
                                    ' The value is clamped to Maximum, so rows added after the
                                    ' count was taken do not throw. For example, with Maximum 5
                                    ' the sixth row leaves the bar at 5.
                                    If Contatore <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = Contatore
                                End If

                                ' Leggo i dati
                                SIDOperatore = .GetGuid(0)
                                Operatore = Trim(.GetString(1))
                                Try
                                    ' GetString throws on a NULL login, as when suser_sname cannot
                                    ' resolve the SID. The placeholder below is used instead.
                                    LoginOperatore = Trim(.GetString(2))
                                Catch ex As Exception
                                    LoginOperatore = "---\---"
                                End Try

                                ' The match below starts from the first child on every row, so
                                ' each row scans all the current children.
                                NodoAttuale = NodoPadre.FirstNode
                                NodoOperatore = False
                                ' With no children there is nothing to match, so the operator
                                ' subtree is built directly; this is the same build as in the
                                ' no-match branch below.
                                If NodoPadre.FirstNode Is Nothing Then
                                    ' Devo aggiungere il nodo
                                    NodoFiglio1 = NodoPadre.Nodes.Add(Operatore & " (" & LoginOperatore & ")")
                                    ' The Tag carries the node type plus everything needed to
                                    ' query this operator later, copied from the parent and the
                                    ' current row.
                                    NodoFiglio1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Operatore)
                                    NodoFiglio1.Tag.NomeServer = NomeServerOperatore
                                    NodoFiglio1.Tag.NomeDataBase = NomeDataBaseOperatore
                                    NodoFiglio1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                    NodoFiglio1.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                    NodoFiglio1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio1.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                    NodoFiglio1.Tag.SIDOperatore = SIDOperatore
                                    NodoFiglio1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    NodoFiglio1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                    ' A folder node: it shows the closed-folder icon and, when
                                    ' selected, the open-folder icon.
                                    NodoFiglio2 = NodoFiglio1.Nodes.Add(My.Resources.Grafici)
                                    NodoFiglio2.Tag = New TipoNodo(TipoNodoAlberoStruttura.Grafici)
                                    NodoFiglio2.Tag.NomeServer = NomeServerOperatore
                                    NodoFiglio2.Tag.NomeDataBase = NomeDataBaseOperatore
                                    NodoFiglio2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                    NodoFiglio2.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                    NodoFiglio2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio2.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                    NodoFiglio2.Tag.SIDOperatore = SIDOperatore
                                    NodoFiglio2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoFiglio2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    ' Four chart nodes follow, each tagged with the operator SID:
                                    ' backlog and service level, each measured within the group
                                    ' and within the organization.
                                    NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nel_gruppo.ToLower & ")")
                                    NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOperatore)
                                    NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                    NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                    NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                    NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                    NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                    NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                    NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                    ' Same settings as the previous chart; only the node type and
                                    ' label change, to the organization-wide backlog chart.
                                    NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
                                    NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOperatoreInOrganizzazione)
                                    NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                    NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                    NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                    NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                    NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                    NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                    NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                    ' Service-level chart limited to the group, using the SLA icon
                                    ' for both states.
                                    NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nel_gruppo.ToLower & ")")
                                    NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSOLOperatore)
                                    NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                    NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                    NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                    NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                    NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                    NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                    NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                    ' Organization-wide service-level chart, the last of the four
                                    ' children of the folder.
                                    NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
                                    NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSOLOperatoreInOrganizzazione)
                                    NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                    NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                    NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                    NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                    NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                    NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                    NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                Else
                                    ' The bounds are taken once and NodoAttuale is advanced by
                                    ' hand, so the loop touches every current child exactly once.
                                    ' Children added earlier in this same read are included.
                                    For NumeroRecord = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Compares the SIDs in their string form. The scan does
                                        ' not stop at a match, so every child with the same SID is
                                        ' renamed.
                                        If NodoAttuale.Tag.SIDOperatore.ToString = SIDOperatore.ToString Then
                                            ' Esiste il nodo e lo aggiorno
                                            NodoOperatore = True
                                            ' Only the text is refreshed; the existing node keeps
                                            ' its Tag and its chart subtree.
                                            NodoFiglio1 = NodoAttuale
                                            NodoFiglio1.Text = Operatore & " (" & LoginOperatore & ")"
                                        End If
                                        ' On the last child this becomes Nothing, which is
                                        ' harmless because the loop ends on the same pass.
                                        NodoAttuale = NodoAttuale.NextNode
                                    Next

                                    ' No existing child had this SID, so the full subtree is
                                    ' added, as in the empty-parent case.
                                    If NodoOperatore = False Then
                                        ' Il nodo non esiste lo aggiungo
                                        NodoFiglio1 = NodoPadre.Nodes.Add(Operatore & " (" & LoginOperatore & ")")
                                        ' The Tag is filled exactly as in the empty-parent branch
                                        ' above; the two blocks must stay in step when fields are
                                        ' added.
                                        NodoFiglio1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Operatore)
                                        NodoFiglio1.Tag.NomeServer = NomeServerOperatore
                                        NodoFiglio1.Tag.NomeDataBase = NomeDataBaseOperatore
                                        NodoFiglio1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                        NodoFiglio1.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                        NodoFiglio1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio1.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                        NodoFiglio1.Tag.SIDOperatore = SIDOperatore
                                        NodoFiglio1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                        NodoFiglio1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                        NodoFiglio2 = NodoFiglio1.Nodes.Add(My.Resources.Grafici)
                                        NodoFiglio2.Tag = New TipoNodo(TipoNodoAlberoStruttura.Grafici)
                                        NodoFiglio2.Tag.NomeServer = NomeServerOperatore
                                        NodoFiglio2.Tag.NomeDataBase = NomeDataBaseOperatore
                                        NodoFiglio2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                        NodoFiglio2.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                        NodoFiglio2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio2.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                        NodoFiglio2.Tag.SIDOperatore = SIDOperatore
                                        NodoFiglio2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglio2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nel_gruppo.ToLower & ")")
                                        NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOperatore)
                                        NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                        NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                        NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                        NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                        NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                        NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                        NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                        NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
                                        NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOperatoreInOrganizzazione)
                                        NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                        NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                        NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                        NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                        NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                        NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                        NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                        NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nel_gruppo.ToLower & ")")
                                        NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSOLOperatore)
                                        NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                        NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                        NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                        NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                        NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                        NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                        NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                        NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
                                        NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSOLOperatoreInOrganizzazione)
                                        NodoFiglio3.Tag.NomeServer = NomeServerOperatore
                                        NodoFiglio3.Tag.NomeDataBase = NomeDataBaseOperatore
                                        NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixOperatore
                                        NodoFiglio3.Tag.VersioneDataBase = VersioneDataBaseOperatore
                                        NodoFiglio3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio3.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                        NodoFiglio3.Tag.SIDOperatore = SIDOperatore
                                        NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                    End If
                                End If

                            Loop
                        End If
                        ' Closes the operator reader after the last row; the Finally block closing
                        ' it again is harmless.
                        .Close()
                    End With
                Else
                    ' Errore non leggo gli operatori
                    NodoFiglio1 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio1.ForeColor = Color.Red
                    NodoFiglio1.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    NodoFiglio1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                End If
            End If
        Else
            ' A connection failure produces only this message; no child node is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Reader is still Nothing when neither query ran, for example when Open failed and no
            ' command was executed.
            If Not Reader Is Nothing Then Reader.Close()
            ' Close on a connection that never opened does not throw, so this runs on the
            ' failed-Open path too.
            Connessione.Close()

        ' Elimino la barra del caricamento dei dati
        If BarraCaricamentoDati = True Then
            ' Hidden only if this method showed the bar, so a bar that was never used is left as
            ' it is.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Matches the BeginUpdate at the start; the tree repaints once with all the changes.
        Albero.EndUpdate()
        ' Restores the normal cursor, whatever the outcome of the load.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub


#End Region


End Class

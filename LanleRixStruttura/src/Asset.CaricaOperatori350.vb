' Loads the operators of one support group under a tree node, reading the GruppiSupportoOperatori
' table on the server and database named in that node's Tag. The parent's Tag supplies the
' connection target, configuration, database version and four group keys. Each operator node and
' its chart subtree get copies of those values plus the operator's SID string, so later handlers
' can use any node without walking back to the parent. The method drops earlier access-denied
' placeholders, optionally counts rows to size the progress bar, then reads operators ordered by
' description, renaming children already matched by SID string and appending the rest. A failure
' to open the connection shows a message box, while a failed query adds a red access-denied node
' instead.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.Forms

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre is passed ByRef but never reassigned; only its Tag and child collection are used.
    ''' Its Tag is read late-bound and must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and the four SID fields, and the casts below fail
    ''' at run time if any value has the wrong type. Each call keeps existing operator nodes with
    ''' their subtrees, so repeated expansions refresh texts and add newcomers. It does not rebuild
    ''' the branch.
    ''' </summary>
    Private Sub CaricaOperatori350(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' Working reference for whichever child is being removed, renamed or created; the empty
        ' node created here is never attached to the tree.
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NodoGrafici As New System.Windows.Forms.TreeNode
        Dim NodoGrafico As New System.Windows.Forms.TreeNode
        Dim NomeServer, NomeDataBase As String
        Dim Configurazione As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        ' Serves two roles in turn: the child index in the cleanup loop, then the number of rows
        ' read, which drives the progress bar.
        Dim Contatore As Integer = 0
        ' Column ordinal stepped 0, 1, 2 to match the column order of the operator SELECT.
        Dim Colonna As Integer = 0
        Dim UltimoIndice As Integer = 0
        ' Reset for every row, and set when an existing child carries the same SID string as the
        ' current row.
        Dim Trovato As Boolean
        Dim NodoScorrimento As System.Windows.Forms.TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was ever created
        ' before closing it.
        Dim Lettore As SqlDataReader = Nothing
        ' Single failure flag shared by the connection and both queries; once it is True, the
        ' later steps are skipped.
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String
        Dim TestoNodo As String = ""
        ' The four keys start as GUID_NULLO and are overwritten from the parent's Tag before any
        ' query uses them.
        Dim SIDOrganizzazione As System.Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As System.Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As System.Guid = FunzioniRentador.GUID_NULLO
        Dim SIDGruppoSupporto As System.Guid = FunzioniRentador.GUID_NULLO
        ' Raw binary SID as returned by the first column; it is only used through its
        ' BinaryToSQLString form.
        Dim SIDOperatoreNT() As Byte
        Dim DescrizioneOperatore As String = ""
        Dim NomeOperatoreNT As String = ""
        ' Declared Long but filled from GetInt32 and converted back with CInt for the progress
        ' bar, so it never exceeds the Integer range.
        Dim NumeroRecord As Long
        ' Stays False when the control has no progress bar or the connection fails, which also
        ' stops the Finally block from hiding a bar that was never shown.
        Dim UsaProgressBar As Boolean
        ' Used here only to build the connection string; the timeout value is passed to its
        ' constructor.
        Dim StoredProc As New SP(ConnectionTimeOut_internal)

        ' Flag the parent as opened before anything else, so it is set even when the connection or
        ' the queries fail later.
        NodoPadre.Tag.NodoAperto = True

        ' Paired with the MostraCursoreDefault event raised in the Finally block at the end.
        RaiseEvent MostraCursoreClessidra()

        ' Suspends repainting while many nodes are removed, renamed and added; the matching
        ' EndUpdate is in the Finally block.
        Albero.BeginUpdate()

        ' Everything the children need is copied out of the parent's Tag here, so the loops below
        ' read locals instead of late-bound properties.
        NomeServer = CStr(NodoPadre.Tag.NomeServer)
        NomeDataBase = CStr(NodoPadre.Tag.NomeDataBase)
        Configurazione = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, System.Version)
        ' The four GUIDs identify the group whose operators are listed; they are both the WHERE
        ' parameters of both queries and the values copied into every new node's Tag.
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, System.Guid)
        SIDTipoGruppoSupporto1 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, System.Guid)
        SIDTipoGruppoSupporto2 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, System.Guid)
        SIDGruppoSupporto = CType(NodoPadre.Tag.SIDGruppoSupporto, System.Guid)

        ' Removes access-denied placeholders left by an earlier failed load, so each call ends
        ' with at most one of them. The walk reads the next sibling before removing the current
        ' node, because a removed node no longer has a NextNode. Example with children A, X
        ' (denied), B at indices 0 to 2: at 0 Nodo is A and the pointer moves to X; at 1 Nodo is
        ' X, the pointer moves to B and X is removed; at 2 Nodo is B and, being the last, nothing
        ' moves.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoScorrimento = NodoPadre.FirstNode
            ' Captured before any removal, so the loop runs once per original child even though
            ' the collection shrinks as it goes.
            UltimoIndice = NodoPadre.LastNode.Index
            For Contatore = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = NodoScorrimento
                ' The last child has no NextNode; holding the pointer there keeps it from becoming
                ' Nothing while the loop is still running.
                If Contatore <> UltimoIndice Then
                    NodoScorrimento = NodoScorrimento.NextNode
                End If
                ' Every child must have a Tag with a TipoNodo property, because it is read
                ' late-bound here.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoAccessoNegato Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' The connection string comes from the SP helper for the server and database taken from
        ' the parent's Tag.
        Connessione = New SqlConnection(StoredProc.StringaConnessione(NomeServer, NomeDataBase))
        ' The outer Try exists only for its Finally, which closes the reader and connection and
        ' restores the tree, the progress bar and the cursor even if an exception escapes.
        Try
        Try
            ' Open failures are recorded, not thrown; they are the only errors that end in the
            ' message box further down.
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then
            ' The count query runs only when a progress bar is attached, since its sole purpose is
            ' to set the bar's Maximum.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                UsaProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Uses the same WHERE clause as the operator query below, so the count matches the
                ' rows that will be read unless the table changes between the two queries.
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL &= " from GruppiSupportoOperatori"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                StringaSQL = StringaSQL & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                Comando = New SqlCommand(StringaSQL, Connessione)
                ' Keys are passed as parameters, each GUID in its string form, and not
                ' concatenated into the SQL text.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString())
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString())
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString())
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto.ToString())
                Try
                    ' A failure here, whatever its cause, is shown in the tree as an access-denied
                    ' node, not as a message.
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not Errore Then
                    With Lettore
                        ' COUNT(*) without GROUP BY returns exactly one row, so the Else branch
                        ' only guards against an empty result.
                        If .HasRows Then
                            .Read()
                            ' COUNT(*) yields an int column, hence GetInt32; a count of 0 gives a
                            ' Maximum of 0 and the bar never moves.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' Closed before the same connection runs the next command, since a
                        ' SqlConnection cannot hold two open readers at once unless multiple
                        ' active result sets are enabled.
                        .Close()
                    End With
                Else
                    ' Red placeholder under the parent; its TipoNodo is exactly what the cleanup
                    ' loop at the top removes on the next call. Only one of the two failure
                    ' branches can run per call, because the second query is skipped once this one
                    ' fails.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    ' Unlike operator nodes, no server, database or keys are copied onto this Tag.
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                    ' The image index is looked up by key; ImageList.Images.IndexOfKey returns -1
                    ' when the key is absent, which leaves the node without that image.
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                End If
            Else
                ' Without a progress bar the count query is skipped entirely and the operator
                ' query runs straight away.
                UsaProgressBar = False
                Errore = False
            End If

            If Not Errore Then
                If UsaProgressBar Then
                    ' Contatore is reused from the cleanup loop, so it must be reset before
                    ' counting rows.
                    Contatore = 0
                    ProgressBarCaricamentoDati_internal.Value = Contatore
                End If
                ' Returns the binary SID, the login name that suser_sname resolves for it, and the
                ' description. The ordering only fixes the order in which new nodes are appended;
                ' children already present keep their positions.
                StringaSQL = "Select SIDOperatoreNT, suser_sname(SIDOperatoreNT), DescrizioneOperatore"
                StringaSQL &= " from GruppiSupportoOperatori"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                StringaSQL = StringaSQL & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                StringaSQL &= " order by DescrizioneOperatore"
                ' A new command is needed because the previous one holds the count SQL; the
                ' parameters are rebuilt identically.
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString())
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString())
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString())
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto.ToString())
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not Errore Then
                    With Lettore
                        If .HasRows Then
                            While .Read()
                                ' Advance the bar once per row read.
                                If UsaProgressBar Then
                                    Contatore = Contatore + 1
                                    ' Guards against rows added between the count and this query:
                                    ' ProgressBar.Value throws ArgumentOutOfRangeException above
                                    ' Maximum. With Maximum 10, the 11th row leaves the bar at 10.
                                    If Contatore <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Contatore
                                    End If
                                End If
                                Colonna = 0
                                ' The SID is read as an untyped value and cast to a byte array.
                                SIDOperatoreNT = CType(.GetValue(Colonna), Byte())
                                Colonna = Colonna + 1
                                Try
                                    ' suser_sname returns NULL when the SID does not map to a
                                    ' login; GetString then throws and the fixed placeholder is
                                    ' shown in the node text instead.
                                    NomeOperatoreNT = Trim(.GetString(Colonna))
                                Catch ex As Exception
                                    NomeOperatoreNT = "---\---"
                                End Try
                                Colonna = Colonna + 1
                                ' The description is trimmed and becomes the first part of the
                                ' node text, followed by the login name in parentheses.
                                DescrizioneOperatore = Trim(.GetString(Colonna))

                                ' Matching starts from the first child for every row.
                                NodoScorrimento = NodoPadre.FirstNode
                                Trovato = False
                                ' With no children nothing can match, so the operator is appended
                                ' directly without the scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    TestoNodo = DescrizioneOperatore & " (" & NomeOperatoreNT & ")"
                                    Nodo = NodoPadre.Nodes.Add(TestoNodo)
                                    ' Operator node; its Tag gets every value from the parent plus
                                    ' the SID string, which is its identity when later rows or
                                    ' later calls are matched.
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Operatore)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    ' BinaryToSQLString gives the string form of the SID that the
                                    ' scan below compares, so the same conversion must be used on
                                    ' both sides.
                                    Nodo.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                    ' Folder grouping the operator's charts; it shows the
                                    ' closed-folder icon and the open-folder icon while selected.
                                    NodoGrafici = Nodo.Nodes.Add(My.Resources.Grafici)
                                    NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreCartellaGrafici)
                                    NodoGrafici.Tag.NomeServer = NomeServer
                                    NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafici.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    NodoGrafici.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    ' Six chart leaves follow: backlog, service level and
                                    ' evaluation, each once for the group and once for the
                                    ' organization. The two variants differ only in TipoNodo value
                                    ' and in the lowercased resource suffix, so handlers must tell
                                    ' them apart by TipoNodo.
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nel_gruppo.ToLower() & ")")
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoBacklogGruppo)
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                    ' Organization-wide backlog; same Tag copy and icon as the
                                    ' group variant.
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nell_organizzazione.ToLower() & ")")
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoBacklogOrganizzazione)
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                    ' Service-level chart for the group; both service-level leaves
                                    ' share the SLA icon.
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nel_gruppo.ToLower() & ")")
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoSLAGruppo)
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                    ' Service-level chart for the organization, distinguished only
                                    ' by its TipoNodo value.
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nell_organizzazione.ToLower() & ")")
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoSLAOrganizzazione)
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                    ' Evaluation chart for the group; both evaluation leaves share
                                    ' the evaluation icon.
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nel_gruppo.ToLower() & ")")
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoValutazioneGruppo)
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                    ' Last chart leaf, for the organization; the operator's
                                    ' subtree is complete after it.
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nell_organizzazione.ToLower() & ")")
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoValutazioneOrganizzazione)
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                Else
                                    ' Compares the row's SID string with every current child,
                                    ' including children appended for earlier rows of this same
                                    ' reader, so a SID that repeats in the result renames the
                                    ' first node instead of adding a second one. The scan does not
                                    ' stop at a match, and the bounds are fixed when the For
                                    ' starts.
                                    For IndiceFiglio As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Each child must carry StringaSIDOperatoreNT; the
                                        ' access-denied placeholders are the only children created
                                        ' without it, which is one more reason they are removed
                                        ' first.
                                        If NodoScorrimento.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT) Then
                                            Trovato = True
                                            Nodo = NodoScorrimento
                                            TestoNodo = DescrizioneOperatore & " (" & NomeOperatoreNT & ")"
                                            ' Only the text is refreshed; the existing Tag and the
                                            ' chart subtree are left as they are, so a changed
                                            ' description or login name shows up without
                                            ' rebuilding the node.
                                            Nodo.Text = TestoNodo
                                        End If
                                        ' Moves on for every child; after the last one the pointer
                                        ' becomes Nothing, but the loop ends at the same time.
                                        NodoScorrimento = NodoScorrimento.NextNode
                                    Next
                                    ' Unmatched operator: built with the same node, folder and six
                                    ' chart leaves as the empty-parent branch above, and the two
                                    ' blocks must be changed together.
                                    If Not Trovato Then
                                        TestoNodo = DescrizioneOperatore & " (" & NomeOperatoreNT & ")"
                                        Nodo = NodoPadre.Nodes.Add(TestoNodo)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Operatore)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        Nodo.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                        ' Same chart folder as in the empty-parent branch, with
                                        ' the same Tag values and folder icons.
                                        NodoGrafici = Nodo.Nodes.Add(My.Resources.Grafici)
                                        NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreCartellaGrafici)
                                        NodoGrafici.Tag.NomeServer = NomeServer
                                        NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafici.Tag.ConfigurazioneLanleRix = Configurazione
                                        NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        NodoGrafici.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        ' The six chart leaves repeat, in the same order, the
                                        ' TipoNodo values, texts and icons of the empty-parent
                                        ' branch.
                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nel_gruppo.ToLower() & ")")
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoBacklogGruppo)
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nell_organizzazione.ToLower() & ")")
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoBacklogOrganizzazione)
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nel_gruppo.ToLower() & ")")
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoSLAGruppo)
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nell_organizzazione.ToLower() & ")")
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoSLAOrganizzazione)
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nel_gruppo.ToLower() & ")")
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoValutazioneGruppo)
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nell_organizzazione.ToLower() & ")")
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreGraficoValutazioneOrganizzazione)
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = Configurazione
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        NodoGrafico.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    End If
                                End If
                            End While
                        End If
                        ' The reader is closed here after the last row; the Finally block closes
                        ' it again in any case.
                        .Close()
                    End With
                Else
                    ' The operator query failed after the count succeeded, or with no progress bar
                    ' attached; the same red placeholder is added for the next call to remove.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                End If
            End If

        Else
            ' Reached only when the connection could not be opened; the server's message is
            ' appended to the localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
            ' Lettore refers to whichever reader was created last, from the count query or the
            ' operator query, and stays Nothing if neither ran.
            If Lettore IsNot Nothing Then Lettore.Close()
            ' Runs even when Open failed; closing a SqlConnection that is not open does nothing.
            Connessione.Close()
        ' The bar is hidden only if it was shown, because UsaProgressBar is set only after a
        ' successful Open.
        If UsaProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Repaints the tree once with every removal, rename and addition made since BeginUpdate.
        Albero.EndUpdate()

        ' Restores the cursor changed by the hourglass event at the start, even on failure.
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class

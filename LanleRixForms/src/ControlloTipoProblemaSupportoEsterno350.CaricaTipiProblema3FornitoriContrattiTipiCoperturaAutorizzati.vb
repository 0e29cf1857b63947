' Fills one supplier/contract tree node with the coverage types authorized for the control's
' current three-level problem category. It opens one SQL connection and runs three queries on it
' in turn, closing each reader before the next command. The first query only tests whether a row
' with the null coverage GUID exists, and if so adds the catch-all node. The second reads one row
' and shows it with the default suffix, and the third adds every row it returns. Each child's Tag
' is a TipoNodo carrying the supplier, contract and coverage GUIDs. A database function's boolean
' result decides whether a node is drawn normally or greyed and struck through.
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Rebuilds the children of NodoPadre in this order: the "all coverage types" node, then at
    ''' most one default coverage, then the other coverages sorted by description. NodoPadre.Tag is
    ''' read late-bound. It must expose SIDFornitore and SIDContratto, or the first lines throw at
    ''' run time.
    ''' </summary>
    Private Sub CaricaTipiProblema3FornitoriContrattiTipiCoperturaAutorizzati(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' One connection serves all three commands, and only the Finally near the end closes it.
        Dim ConnectionSQL As System.Data.SqlClient.SqlConnection
        Dim CommandSQL As System.Data.SqlClient.SqlCommand
        ' Starts as Nothing and is set back to Nothing after each close, so the Finally can tell
        ' whether a failed step left a reader open.
        Dim ReaderSQL As System.Data.SqlClient.SqlDataReader = Nothing
        ' Column ordinal into the current row, following the select list: 0 is SIDCopertura, 1 the
        ' description and 2 the function result, advanced by one after each typed read.
        Dim Indice As Integer = 0
        ' Once set, every later step is skipped. A failure shows a message box and keeps whatever
        ' nodes were already added.
        Dim SwErroreGrave As Boolean = False
        ' Rebuilt from scratch for each of the three queries by appending fragments.
        Dim Stringa As String = ""
        'Variabili di appoggio per la maschera (fornitori, tipi copertura, ecc.)
        Dim SIDFornitore As Guid = NodoPadre.Tag.SIDFornitore
        Dim SIDContratto As Guid = NodoPadre.Tag.SIDContratto
        ' Starts at GUID_NULLO and is overwritten by the first column of each row read.
        Dim SIDCopertura As Guid = GUID_NULLO
        Dim Descrizione As String = ""
        ' Receives the third column of each row, and its value alone picks between the normal and
        ' the forbidden styling.
        Dim SwCoperturaCertificataISO900 As Boolean = False
        Dim NodoFiglio As System.Windows.Forms.TreeNode
        '
        ConnectionSQL = New System.Data.SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ' If Open throws, the Try further down is never entered, so its Finally does not run;
            ' nothing needs closing because the connection never opened.
            ConnectionSQL.Open()
        Catch ex As Exception
            SwErroreGrave = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If SwErroreGrave = False Then
            Try
            ' Children are cleared only after the connection opens, so a failed open leaves the
            ' existing children unchanged.
            NodoPadre.Nodes.Clear()
            'Leggiamo le coperture predefinite associate al contratto selezionato 
            Stringa = "select SIDCopertura"
            Stringa = Stringa & " from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
            ' Each GUID is embedded as quoted text from ToString, the hyphenated hex form, which
            ' SQL Server converts to uniqueidentifier when comparing.
            Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Stringa = Stringa & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Stringa = Stringa & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Stringa = Stringa & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
            Stringa = Stringa & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
            Stringa = Stringa & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            ' Filtering on the null coverage GUID turns this into an existence test: no column is
            ' read, only HasRows is checked.
            Stringa = Stringa & "   and SIDCopertura = '" & GUID_NULLO.ToString & "'"
            CommandSQL = New System.Data.SqlClient.SqlCommand(Stringa, ConnectionSQL)
            Try
                ' ReaderSQL is Nothing before this call, so if it throws, the reader stays Nothing
                ' and the Finally only closes the connection.
                ReaderSQL = CommandSQL.ExecuteReader
            Catch ex As Exception
                SwErroreGrave = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If SwErroreGrave = False Then
                ' Any number of matching rows counts the same; one row or ten add a single
                ' catch-all node.
                If ReaderSQL.HasRows = True Then
                    'Nel caso di controllo chiamato in lettura di tipi problema, allora inserisco manualmente il fittizio:
                    'TUTTI I DATI
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_COPERTURA_AUTORIZZATI_PER_IL_CONTRATTO)
                    ' Every coverage child gets this same node type, so code reading the tree must
                    ' look at Tag.SIDCopertura, where GUID_NULLO marks the catch-all.
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoTipoCopertura)
                    ' The catch-all node always gets the normal coverage icon; no authorization
                    ' function is evaluated for it.
                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                    ' These assignments are late-bound too and rely on TipoNodo exposing writable
                    ' SIDFornitore, SIDContratto and SIDCopertura members.
                    NodoFiglio.Tag.SIDFornitore = SIDFornitore
                    NodoFiglio.Tag.SIDContratto = SIDContratto
                    NodoFiglio.Tag.SIDCopertura = GUID_NULLO
                End If
                ' Each reader is closed before the next ExecuteReader. Without this, the next
                ' command on the same connection fails because a reader is still open.
                ReaderSQL.Close()
                ReaderSQL = Nothing
                'Leggiamo le coperture predefinite per il contratto selezionato
                Stringa = "select distinct TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura, ContrattiTipiCopertura.DescrizioneCopertura,"
                ' The function gets the organization and category GUIDs as literals and the
                ' supplier, contract and coverage from each joined row; its result is read with
                ' GetBoolean, so it must return a bit.
                Stringa = Stringa & "  dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
                Stringa = Stringa & "        '" & SIDTipoProblema1.ToString & "',"
                Stringa = Stringa & "        '" & SIDTipoProblema2.ToString & "',"
                Stringa = Stringa & "        '" & SIDTipoProblema3.ToString & "',"
                Stringa = Stringa & "        TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore,"
                Stringa = Stringa & "        TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto,"
                Stringa = Stringa & "        TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura)"
                Stringa = Stringa & " from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
                ' Inner joins drop any authorization row whose supplier, contract or contract
                ' coverage has no matching row, so such a coverage never becomes a node.
                Stringa = Stringa & " inner join Fornitori"
                Stringa = Stringa & "   on TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                Stringa = Stringa & " inner join Contratti"
                Stringa = Stringa & "   on TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = Contratti.SIDContratto"
                Stringa = Stringa & " inner join ContrattiTipiCopertura"
                Stringa = Stringa & "   on TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = ContrattiTipiCopertura.SIDFornitore"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = ContrattiTipiCopertura.SIDContratto"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
                Stringa = Stringa & " where TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = '" & SIDContratto.ToString & "'"
                Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = '" & SIDContratto.ToString & "'"
                ' Since only the first row is used, this ordering decides which row becomes the
                ' default: with matches described Base and Gold, Base is taken.
                Stringa = Stringa & " order by ContrattiTipiCopertura.DescrizioneCopertura"
                CommandSQL = New System.Data.SqlClient.SqlCommand(Stringa, ConnectionSQL)
                Try
                    ReaderSQL = CommandSQL.ExecuteReader
                Catch ex As Exception
                    SwErroreGrave = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If SwErroreGrave = False Then
                    If ReaderSQL.HasRows = True Then
                        ' Only the first row is read. If more rows match, they are ignored, so at
                        ' most one node is marked as default.
                        ReaderSQL.Read()
                        Indice = 0
                        ' GetGuid and GetString throw on a NULL column, and like the GetBoolean
                        ' below they run outside any Try.
                        SIDCopertura = ReaderSQL.GetGuid(Indice)
                        Indice = Indice + 1
                        ' The suffix comes from My.Resources.Predefinita in parentheses after the
                        ' trimmed description, which marks this node apart from the ones added
                        ' later.
                        Descrizione = ReaderSQL.GetString(Indice).Trim & " (" & My.Resources.Predefinita & ")"
                        Indice = Indice + 1
                        ' A NULL function result makes GetBoolean throw, and this call sits
                        ' outside any Try, so that error is not turned into a message box.
                        SwCoperturaCertificataISO900 = ReaderSQL.GetBoolean(Indice)
                        ' Nodes.Add returns the new node, which lands right after the catch-all
                        ' node, or first when there is none.
                        NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoTipoCopertura)
                        NodoFiglio.Tag.SIDFornitore = SIDFornitore
                        NodoFiglio.Tag.SIDContratto = SIDContratto
                        NodoFiglio.Tag.SIDCopertura = SIDCopertura
                        ' False means the coverage is not allowed: the node is greyed, struck
                        ' through, and shown with the forbidden icon. True keeps the normal look
                        ' and icon.
                        If SwCoperturaCertificataISO900 = False Then
                            ' Grey text is set for the node only; the tree's own colours are not
                            ' touched.
                            NodoFiglio.ForeColor = Color.Gray
                            ' A new Font is created for each node that is not allowed.
                            NodoFiglio.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                            ' IndexOfKey returns -1 when the key is not in the image list.
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                        Else
                            ' Enabled coverages reuse the same icon key as the catch-all node.
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                        End If
                    End If
                    ' Reached whether or not the query returned rows, so the connection is free
                    ' for the next command.
                    ReaderSQL.Close()
                    ReaderSQL = Nothing
                    'Leggiamo le coperture non predefinite per il fornitore/contratto selezionato 
                    Stringa = "select distinct TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura, ContrattiTipiCopertura.DescrizioneCopertura,"
                    Stringa = Stringa & "  dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
                    Stringa = Stringa & "        '" & SIDTipoProblema1.ToString & "',"
                    Stringa = Stringa & "        '" & SIDTipoProblema2.ToString & "',"
                    Stringa = Stringa & "        '" & SIDTipoProblema3.ToString & "',"
                    Stringa = Stringa & "        TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore,"
                    Stringa = Stringa & "        TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto,"
                    Stringa = Stringa & "        TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura)"
                    Stringa = Stringa & " from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
                    Stringa = Stringa & " inner join Fornitori"
                    Stringa = Stringa & "   on TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    Stringa = Stringa & " inner join Contratti"
                    Stringa = Stringa & "   on TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = Contratti.SIDContratto"
                    Stringa = Stringa & " inner join ContrattiTipiCopertura"
                    Stringa = Stringa & "   on TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = ContrattiTipiCopertura.SIDFornitore"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = ContrattiTipiCopertura.SIDContratto"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
                    Stringa = Stringa & " where TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = '" & SIDContratto.ToString & "'"
                    Stringa = Stringa & "   and TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura <> '" & SIDContratto.ToString & "'"
                    ' Ordering by description puts these nodes in alphabetical order after the
                    ' default node.
                    Stringa = Stringa & " order by ContrattiTipiCopertura.DescrizioneCopertura"
                    CommandSQL = New System.Data.SqlClient.SqlCommand(Stringa, ConnectionSQL)
                    Try
                        ' ReaderSQL was reset to Nothing above, so a failure here again leaves the
                        ' Finally only the connection to close.
                        ReaderSQL = CommandSQL.ExecuteReader
                    Catch ex As Exception
                        SwErroreGrave = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If SwErroreGrave = False Then
                        ' The While loop alone would add nothing on an empty result; this check
                        ' only skips entering it.
                        If ReaderSQL.HasRows = True Then
                            ' All rows are added, already ordered by description from the query.
                            ' The DISTINCT keeps duplicate joined rows from producing duplicate
                            ' nodes with the same GUID, description and result.
                            While ReaderSQL.Read
                                ' Reset for every row so each row is read from column 0.
                                Indice = 0
                                SIDCopertura = ReaderSQL.GetGuid(Indice)
                                Indice = Indice + 1
                                ' Trimmed with no suffix, which tells these nodes apart from the
                                ' default one added earlier.
                                Descrizione = ReaderSQL.GetString(Indice).Trim
                                Indice = Indice + 1
                                SwCoperturaCertificataISO900 = ReaderSQL.GetBoolean(Indice)
                                ' Nodes are appended in reader order, keeping the query's ordering
                                ' in the tree.
                                NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoTipoCopertura)
                                NodoFiglio.Tag.SIDFornitore = SIDFornitore
                                NodoFiglio.Tag.SIDContratto = SIDContratto
                                NodoFiglio.Tag.SIDCopertura = SIDCopertura
                                If SwCoperturaCertificataISO900 = False Then
                                    NodoFiglio.ForeColor = Color.Gray
                                    ' A fresh Font is built for every disabled row, combining the
                                    ' tree font's current style bits with Strikeout.
                                    NodoFiglio.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                                Else
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                                End If
                            End While
                        End If
                        ' Closed even when no rows came back, before the Finally runs.
                        ReaderSQL.Close()
                        ReaderSQL = Nothing
                    End If
                End If
            End If
            Finally
            ' This is also reached after any query failure, so the connection is closed whenever
            ' it was opened.
            If ReaderSQL IsNot Nothing Then ReaderSQL.Close()
            ' Runs on every path that opened the connection; an exception from an unguarded read
            ' still propagates once this has run.
            ConnectionSQL.Close()
            End Try
        End If
    End Sub

End Class

' Fills a tree node that stands for a supplier contract under a three-level problem type with
' child nodes, one for each contract priority type authorized for that problem type. It reads the
' supplier and contract identifiers from the parent node's Tag, opens one SqlConnection and runs
' three queries on it in turn. Each reader is closed before the next query because they all share
' that connection. The first query decides whether a catch-all node for the null priority is
' added, the second supplies one node labelled as the default, and the third adds a node for every
' row it returns. Rows that the database function flags as not authorized are drawn grey, struck
' out and with the forbidden-priority icon, and any open or execution error shows a message box
' and skips every later step.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports System.Data.SqlClient
Imports DormeNix.RemoteMethods
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti


Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' NodoPadre.Tag is read late-bound, so it must expose SIDFornitore and SIDContratto values
    ''' convertible to Guid, or the CType calls throw before any database work starts; only the
    ''' node's child collection is changed, the reference itself is never reassigned.
    ''' </summary>
    Private Sub CaricaTipiProblema3FornitoriContrattiTipiPrioritàAutorizzati(ByRef NodoPadre As TreeNode)


        ' Starting column index for every result row: Val steps 0, 1, 2 to read priority id,
        ' description and authorization flag, matching the select list order of the second and
        ' third queries.
        Const NumColonneTipoProblema As Integer = 0

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        ' Set by a failed open or ExecuteReader; each later block tests it, so the first failure
        ' skips everything after it. The Try/Finally below only covers the steps after a
        ' successful open.
        Dim Errore As Boolean = False
        Dim sStringaSQL As String = ""
        Dim SIDFornitore As Guid = CType(NodoPadre.Tag.SIDFornitore, Guid)
        Dim SIDContratto As Guid = CType(NodoPadre.Tag.SIDContratto, Guid)
        ' Overwritten from each row read; GUID_NULLO is only the starting value.
        Dim SIDPriorità As Guid = GUID_NULLO
        Dim DescrizionePriorità As String = ""
        Dim PriorityEnabled As Boolean = False
        Dim Val As Integer = 0
        Dim NodoAlbero As TreeNode

        ' The connection string is built from the server and database names held by the control.
        ConnessioneDB = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ' A failed open leaves Errore set, so the whole If block below, including its Finally,
            ' is skipped.
            Errore = True
            MsgBox(ex.Message, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)

        End Try

        If Not Errore Then
            Try

            ' Children are cleared first so repeated calls rebuild the list; if a later query
            ' fails the node is left empty or only partly filled.
            NodoPadre.Nodes.Clear()
            'costruisce la stringa SQL
            sStringaSQL = "select SIDPriorità"
            ' Existence test only: the selected column is never read, only HasRows decides what
            ' happens next.
            sStringaSQL += " from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
            'aggiunge le condizioni di filtro
            sStringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            sStringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            sStringaSQL &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
            sStringaSQL &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
            sStringaSQL &= "   and SIDFornitore = @SIDFornitore"
            sStringaSQL &= "   and SIDContratto = @SIDContratto"
            sStringaSQL &= "   and SIDPriorità = @SIDPriorità"

            ComandoDB = New SqlCommand(sStringaSQL, ConnessioneDB)
            ' SIDOrganizzazione and SIDTipoProblema1 to 3 are control-level values, while supplier
            ' and contract come from the parent node's Tag; AddWithValue infers the SQL type from
            ' each Guid.
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            ComandoDB.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            ComandoDB.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
            ComandoDB.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            ' The priority filter is bound to GUID_NULLO, so a matching row is a record stored
            ' with the null priority, which yields the catch-all node below.
            ComandoDB.Parameters.AddWithValue("@SIDPriorità", GUID_NULLO)

            'esegue la query
            Try
                ' On failure the message is shown and the flag skips every remaining query; the
                ' cleared node stays empty.
                DataReader = ComandoDB.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    ' The catch-all node is added only when such a row exists, and because
                    ' children were just cleared it is always the first child.
                    If .HasRows Then
                        NodoAlbero = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ_AUTORIZZATI_PER_IL_CONTRATTO)
                        NodoAlbero.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ContrattoTipoPriorità)
                        NodoAlbero.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                        NodoAlbero.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                        NodoAlbero.Tag.SIDFornitore = SIDFornitore
                        NodoAlbero.Tag.SIDContratto = SIDContratto
                        ' Its tag carries GUID_NULLO as priority, so code reading the selected
                        ' node can tell it apart from a real priority entry.
                        NodoAlbero.Tag.SIDPriorità = GUID_NULLO
                    End If
                    ' Must close before the next ExecuteReader, since a SqlConnection allows only
                    ' one open reader unless multiple active result sets are enabled.
                    .Close()
                End With

                'costruisce la stringa SQL
                sStringaSQL = "select distinct TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità, ContrattiTipiPriorità.DescrizionePriorità,"
                ' abilitato
                sStringaSQL &= "  dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
                ' The three problem levels come from parameters while supplier, contract and
                ' priority come from each row; the result is read later as column 2 with
                ' GetBoolean, so it must be a non-null bit value or that call throws.
                sStringaSQL &= "        @SIDTipoProblema1,"
                sStringaSQL &= "        @SIDTipoProblema2,"
                sStringaSQL &= "        @SIDTipoProblema3,"
                sStringaSQL &= "        TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore,"
                sStringaSQL &= "        TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto,"
                sStringaSQL &= "        TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità)"
                sStringaSQL &= " from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                ' The inner joins keep only rows whose supplier, contract and contract priority
                ' exist in those tables; ContrattiTipiPriorità supplies the description used as
                ' label and sort key, and distinct collapses duplicate combinations.
                sStringaSQL &= " inner join Fornitori"
                sStringaSQL &= "   on TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                sStringaSQL &= " inner join Contratti"
                sStringaSQL &= "   on TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = Contratti.SIDContratto"
                sStringaSQL &= " inner join ContrattiTipiPriorità"
                sStringaSQL &= "   on TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = ContrattiTipiPriorità.SIDFornitore"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = ContrattiTipiPriorità.SIDContratto"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
                'aggiunge le condizioni di filtro
                sStringaSQL &= " where TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema3 = @SIDTipoProblema3"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = @SIDFornitore"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = @SIDContratto"
                sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = @SIDContratto"
                ' Ordering matters here because only the first row is read: with descriptions
                ' "Alta" and "Bassa" both matching, "Alta" becomes the default node.
                sStringaSQL &= " order by ContrattiTipiPriorità.DescrizionePriorità"

                ComandoDB = New SqlCommand(sStringaSQL, ConnessioneDB)
                ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoDB.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                ComandoDB.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                ComandoDB.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                ComandoDB.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                ' Six parameters are bound; @SIDContratto appears more than once in the statement
                ' text but is supplied a single time.
                ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)

                'esegue la query
                Try
                    DataReader = ComandoDB.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                End Try

                If Not Errore Then
                    With DataReader

                        If .HasRows Then
                            ' Only the first row is consumed, even if the query returns several.
                            .Read()

                            ' Example: a row (G, "Alta  ", True) gives SIDPriorità = G, then the
                            ' label "Alta" plus the Predefinita resource text in parentheses, then
                            ' an enabled node.
                            Val = NumColonneTipoProblema

                            'legge l'SID Tipo_X
                            SIDPriorità = .GetGuid(Val)
                            Val += 1

                            '	legge la Descrizione Tipo_X
                            DescrizionePriorità = .GetString(Val).Trim & " (" & My.Resources.Predefinita & ")"
                            Val += 1

                            '	legge il flag TipoProblema_X.Abilitata
                            PriorityEnabled = .GetBoolean(Val)

                            'aggiunge il nodo all'albero
                            NodoAlbero = NodoPadre.Nodes.Add(DescrizionePriorità)
                            ' Each node gets a new TipoNodo tagged with the same supplier and
                            ' contract as the parent plus this row's priority.
                            NodoAlbero.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ContrattoTipoPriorità)
                            NodoAlbero.Tag.SIDFornitore = SIDFornitore
                            NodoAlbero.Tag.SIDContratto = SIDContratto
                            NodoAlbero.Tag.SIDPriorità = SIDPriorità

                            ' The flag comes from the database function, so a priority can appear
                            ' in the list yet be shown as disabled.
                            If Not PriorityEnabled Then
                                'nodo morto
                                NodoAlbero.ForeColor = System.Drawing.Color.Gray
                                ' Strikeout is OR-ed onto the tree view's current style, so a bold
                                ' font becomes bold and struck out; a new Font object is created
                                ' for each disabled node.
                                NodoAlbero.NodeFont = New System.Drawing.Font(Me.TreeViewFornitoriContrattiAutorizzati.Font, Me.TreeViewFornitoriContrattiAutorizzati.Font.Style Or System.Drawing.FontStyle.Strikeout)

                                ' IndexOfKey returns -1 when the key is not in the image list.
                                NodoAlbero.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
                                NodoAlbero.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
                            Else
                                'nodo normale
                                NodoAlbero.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                                NodoAlbero.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                            End If
                        End If

                        ' Closed before the third query for the same one-reader-per-connection
                        ' reason.
                        .Close()
                    End With

                    'costruisce la stringa SQL
                    sStringaSQL = "select distinct TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità, ContrattiTipiPriorità.DescrizionePriorità,"
                    ' abilitato
                    sStringaSQL &= "  dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
                    sStringaSQL &= "        @SIDTipoProblema1,"
                    sStringaSQL &= "        @SIDTipoProblema2,"
                    sStringaSQL &= "        @SIDTipoProblema3,"
                    sStringaSQL &= "        TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore,"
                    sStringaSQL &= "        TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto,"
                    sStringaSQL &= "        TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità)"
                    sStringaSQL &= " from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                    sStringaSQL &= " inner join Fornitori"
                    sStringaSQL &= "   on TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    sStringaSQL &= " inner join Contratti"
                    sStringaSQL &= "   on TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = Contratti.SIDContratto"
                    sStringaSQL &= " inner join ContrattiTipiPriorità"
                    sStringaSQL &= "   on TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = ContrattiTipiPriorità.SIDFornitore"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = ContrattiTipiPriorità.SIDContratto"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
                    'aggiunge le condizioni di filtro
                    sStringaSQL &= " where TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema3 = @SIDTipoProblema3"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = @SIDFornitore"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = @SIDContratto"
                    sStringaSQL &= "   and TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità <> @SIDContratto"
                    sStringaSQL &= " order by ContrattiTipiPriorità.DescrizionePriorità"

                    ' Same parameter set as the second query; the statement differs only in the
                    ' last filter condition of its where clause.
                    ComandoDB = New SqlCommand(sStringaSQL, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    ComandoDB.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                    ComandoDB.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                    ComandoDB.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                    ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)

                    'esegue la query
                    Try
                        DataReader = ComandoDB.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
                    End Try

                    If Not Errore Then
                        With DataReader

                            ' An empty result simply adds no further nodes and is not treated as
                            ' an error.
                            If .HasRows Then

                                'ciclo di lettura delle informazioni
                                Do While .Read
                                    ' Reset on each pass so every row is read from column 0; for a
                                    ' row (G2, "Media", False) this gives G2, "Media", then a
                                    ' greyed node.
                                    Val = NumColonneTipoProblema

                                    'legge l'SID Tipo_X
                                    SIDPriorità = .GetGuid(Val)
                                    Val += 1

                                    '	legge la Descrizione Tipo_X
                                    DescrizionePriorità = .GetString(Val).Trim
                                    Val += 1

                                    '	legge il flag TipoProblema_X.Abilitata
                                    PriorityEnabled = .GetBoolean(Val)

                                    'aggiunge il nodo all'albero
                                    NodoAlbero = NodoPadre.Nodes.Add(DescrizionePriorità)
                                    ' Nodes are appended in description order after the catch-all
                                    ' and default nodes.
                                    NodoAlbero.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ContrattoTipoPriorità)
                                    NodoAlbero.Tag.SIDFornitore = SIDFornitore
                                    NodoAlbero.Tag.SIDContratto = SIDContratto
                                    NodoAlbero.Tag.SIDPriorità = SIDPriorità

                                    If Not PriorityEnabled Then
                                        'nodo morto
                                        NodoAlbero.ForeColor = System.Drawing.Color.Gray
                                        ' Disabled styling matches the default node's: grey text,
                                        ' strikeout font and the forbidden-priority icon.
                                        NodoAlbero.NodeFont = New System.Drawing.Font(Me.TreeViewFornitoriContrattiAutorizzati.Font, Me.TreeViewFornitoriContrattiAutorizzati.Font.Style Or System.Drawing.FontStyle.Strikeout)

                                        NodoAlbero.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
                                        NodoAlbero.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
                                    Else
                                        'nodo normale
                                        NodoAlbero.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                                        NodoAlbero.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                                    End If
                                Loop

                            End If

                            ' Closing here ends the last reader before the connection is released
                            ' in the Finally below.
                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            ' Covers an exception thrown while a reader is still open, such as GetGuid, GetString
            ' or GetBoolean failing on a null column; those exceptions are not caught here and
            ' reach the caller after this block runs.
            If DataReader IsNot Nothing Then DataReader.Close()
            ' Runs on every path after a successful open, including exceptions escaping from the
            ' reads above.
            ConnessioneDB.Close()
            End Try
        End If

    End Sub


End Class

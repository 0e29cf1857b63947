' Fills a tree node with the suppliers authorized for the control's level-3 problem type, reading
' TipiProblema3FornitoriContrattiAutorizzati over one SQL Server connection. Three queries run in
' a fixed order on that connection: first a check for a row that applies to all suppliers, then
' the system supplier, then every other supplier sorted by name. Each query runs only if the
' earlier steps raised no database error. Every node added gets a TipoNodo tag carrying its
' supplier id and is passed on to CaricaTipiProblema3FornitoriContrattiAutorizzati. Suppliers for
' which dbo.FNTipoProblemaFornitoreContrattoAutorizzato returns false are drawn gray and struck
' out, with the forbidden icon.
Imports LanleRix.StoredProcedures
Imports System.Drawing
Imports System.Data.SqlClient
Imports LanleRix.Registry
Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Only NodoPadre.Nodes is used; the node itself is never reassigned. Its children are rebuilt
    ''' from scratch in this order: the all-suppliers node, then the system supplier, then the rest
    ''' alphabetically.
    ''' </summary>
    Private Sub CaricaTipiProblema3FornitoriAutorizzati(ByRef NodoPadre As TreeNode)

        ' Column index for the reader getters. It runs 0, 1, 2, which must match the select order:
        ' supplier id, description, then the function result.
        Dim CConta As Integer = 0

        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim DataReaderLocale As SqlDataReader = Nothing
        ' Set by any failed open or query. It blocks every later step, so one failure ends the
        ' load with only the nodes added so far.
        Dim ErroreAccessoDatabase As Boolean = False

        Dim StringaSQL As String = ""
        Dim TSIDFornitore As Guid = ModuloFunzioni.GUID_NULLO
        Dim TDescrizioneFornitore As String = ""

        Dim NuovoNodo As Windows.Forms.TreeNode
        Dim PredefinitoFornitore As Boolean = False

        ' The connection string is built from the control's NomeServer and NomeDatabase. All three
        ' queries share this one connection.
        ConnessioneDatabase = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneDatabase.Open()
        Catch ex As Exception
            ' When the open fails, the user sees the error and the method returns with NodoPadre
            ' left untouched, because the clear below never runs.
            ErroreAccessoDatabase = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If Not ErroreAccessoDatabase Then
            Try
            ' Clearing here, inside the Try, means a reload replaces the children instead of
            ' appending a second copy.
            NodoPadre.Nodes.Clear()
            ' This first query only tests whether rows exist. It matches the row whose supplier
            ' and contract are both GUID_NULLO, which marks an authorization covering all
            ' suppliers.
            StringaSQL = "select SIDFornitore"
            StringaSQL &= " from TipiProblema3FornitoriContrattiAutorizzati"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
            StringaSQL &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
            ' The GUID literals are concatenated into the SQL text. The context ids below are
            ' passed as string parameters, which SQL Server compares against the id columns.
            StringaSQL &= "   and SIDFornitore = '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
            StringaSQL &= "   and SIDContratto = '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDatabase)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
            Try
                DataReaderLocale = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreAccessoDatabase = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If Not ErroreAccessoDatabase Then
                With DataReaderLocale
                    ' No rows means no all-suppliers entry. The method still goes on to the
                    ' supplier queries.
                    If .HasRows Then
                        ' The label comes from resources, and the node keeps the normal supplier
                        ' icon. If the key is missing from the image list, IndexOfKey returns -1.
                        NuovoNodo = NodoPadre.Nodes.Add(My.Resources.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE)
                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoAutorizzato)
                        NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                        NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                        ' Tag is typed Object, so SIDFornitore is set through late binding on the
                        ' TipoNodo. GUID_NULLO here lets later code treat this node as the
                        ' all-suppliers entry.
                        NuovoNodo.Tag.SIDFornitore = ModuloFunzioni.GUID_NULLO
                        CaricaTipiProblema3FornitoriContrattiAutorizzati(NuovoNodo)
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection.
                    .Close()
                End With
                ' The function receives the current supplier and GUID_NULLO as contract, so its
                ' result depends only on the supplier. That lets distinct fold a supplier with,
                ' say, three contract rows into one node.
                StringaSQL = "select distinct TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore, Fornitori.DescrizioneFornitore,"
                StringaSQL &= "  dbo.FNTipoProblemaFornitoreContrattoAutorizzato(@SIDOrganizzazione,"
                StringaSQL &= "        @SIDTipoProblema1,"
                StringaSQL &= "        @SIDTipoProblema2,"
                StringaSQL &= "        @SIDTipoProblema3,"
                StringaSQL &= "        TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore,"
                StringaSQL &= "        '" & ModuloFunzioni.GUID_NULLO.ToString & "')"
                StringaSQL &= " from TipiProblema3FornitoriContrattiAutorizzati"
                StringaSQL &= " inner join Fornitori"
                StringaSQL &= "   on TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                StringaSQL &= " where TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema3 = @SIDTipoProblema3"
                ' Restricts this query to the system supplier. The join to Fornitori drops that
                ' row if the system supplier has no Fornitori entry for the organization.
                StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDatabase)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
                Try
                    DataReaderLocale = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreAccessoDatabase = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If Not ErroreAccessoDatabase Then
                    With DataReaderLocale
                        ' Only the first row is read, since at most one distinct system-supplier
                        ' row is expected.
                        If .HasRows Then
                            .Read()
                            CConta = 0
                            TSIDFornitore = .GetGuid(CConta)
                            CConta += 1
                            ' Appends the resource text in parentheses after the trimmed name. For
                            ' example, a name "Acme  " becomes "Acme (" + Predefinito + ")".
                            TDescrizioneFornitore = .GetString(CConta).Trim & " (" & My.Resources.Resources.Predefinito & ")"
                            CConta += 1
                            ' The third column is the function's result, read as a bit. False
                            ' marks the supplier as not authorized for this problem type.
                            PredefinitoFornitore = .GetBoolean(CConta)
                            NuovoNodo = NodoPadre.Nodes.Add(TDescrizioneFornitore)
                            NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoAutorizzato)
                            NuovoNodo.Tag.SIDFornitore = TSIDFornitore
                            If Not PredefinitoFornitore Then
                                NuovoNodo.ForeColor = Color.Gray
                                ' Or-ing Strikeout into the tree view's current style keeps any
                                ' existing bold or italic. A Bold font becomes Bold plus
                                ' Strikeout.
                                NuovoNodo.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                                NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                                NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                            Else
                                NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                            End If
                            ' Called only after the Tag is set, so the called method can read this
                            ' node's supplier id.
                            CaricaTipiProblema3FornitoriContrattiAutorizzati(NuovoNodo)
                        End If
                        .Close()
                    End With
                    ' Same select as the system-supplier query, with different filters below.
                    StringaSQL = "select distinct TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore, Fornitori.DescrizioneFornitore,"
                    StringaSQL &= "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato(@SIDOrganizzazione,"
                    StringaSQL &= "         @SIDTipoProblema1,"
                    StringaSQL &= "         @SIDTipoProblema2,"
                    StringaSQL &= "         @SIDTipoProblema3,"
                    StringaSQL &= "         TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore,"
                    StringaSQL &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "')"
                    StringaSQL &= " from TipiProblema3FornitoriContrattiAutorizzati"
                    StringaSQL &= " inner join Fornitori"
                    StringaSQL &= "   on TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    StringaSQL &= " where TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema3 = @SIDTipoProblema3"
                    ' Excludes both special ids, so the all-suppliers row and the system supplier
                    ' never appear twice in the list.
                    StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                    StringaSQL &= "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                    ' Sorting by description fixes the order of these children after the two
                    ' special entries.
                    StringaSQL &= " order by Fornitori.DescrizioneFornitore"
                    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDatabase)
                    ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                    ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                    ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
                    Try
                        DataReaderLocale = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreAccessoDatabase = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                    If Not ErroreAccessoDatabase Then
                        With DataReaderLocale
                            If .HasRows Then
                                ' One node per distinct supplier row. The rows use the same column
                                ' layout and styling as the system supplier, but without the
                                ' suffix.
                                Do While .Read()
                                    CConta = 0
                                    TSIDFornitore = .GetGuid(CConta)
                                    CConta += 1
                                    TDescrizioneFornitore = .GetString(CConta).Trim
                                    CConta += 1
                                    PredefinitoFornitore = .GetBoolean(CConta)
                                    NuovoNodo = NodoPadre.Nodes.Add(TDescrizioneFornitore)
                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoAutorizzato)
                                    NuovoNodo.Tag.SIDFornitore = TSIDFornitore
                                    If Not PredefinitoFornitore Then
                                        NuovoNodo.ForeColor = Color.Gray
                                        NuovoNodo.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                                        NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                                        NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                                    Else
                                        NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                        NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                    End If
                                    ' Each supplier node is expanded right away, while this reader
                                    ' is still open on the connection.
                                    CaricaTipiProblema3FornitoriContrattiAutorizzati(NuovoNodo)
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Covers an exception thrown during reading, when the With block's Close is skipped.
            ' Closing an already closed reader again does no harm.
            If DataReaderLocale IsNot Nothing Then DataReaderLocale.Close()
            ' Runs on success and on any exception after a successful open, so the connection is
            ' always released once opened.
            ConnessioneDatabase.Close()
            End Try
        End If


    End Sub

End Class

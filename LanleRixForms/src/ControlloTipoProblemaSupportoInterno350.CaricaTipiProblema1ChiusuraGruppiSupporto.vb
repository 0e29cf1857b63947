' Fills a tree node with the support groups authorised to close a first-level problem type, for
' the pair of support group types stored in that node's tag, and also builds the root of the
' approval tree. The closure loader runs three queries one after another on one connection. The
' first decides whether a catch-all entry keyed by the null GUID goes first, the second adds the
' system group marked as default, and the third adds every other group sorted by description. Each
' group row carries a flag computed by a database function, and groups without the flag are drawn
' grey, struck through and with the forbidden icon. A failed open or query shows a message box and
' stops the remaining steps.
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' The caller must pass a node whose Tag exposes SIDTipoGruppoSupporto1 and
    ''' SIDTipoGruppoSupporto2. They are read late-bound, so a Tag without them fails at run time
    ''' before any database work. Organisation and problem type come from the inherited fields, not
    ''' from the node, and the node's existing children are replaced.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraGruppiSupporto(ByRef NodoPadre As TreeNode)
        ' Column cursor reset for each row: 0 is the group GUID, 1 its description, 2 the flag
        ' returned by the database function.
        Dim I As Integer = 0
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether a reader was ever opened.
        Dim RecordSet As SqlClient.SqlDataReader = Nothing
        ' One flag is shared by the connection open and all three queries, and once it is set
        ' every later step is skipped. A failure in the second query therefore leaves the third
        ' unrun and the tree only partly filled.
        Dim ErroreVerificato As Boolean
        Dim Query As String = ""

        ' ----------------------------------------------------
        ' PARAMETRI DELLA FUNZIONE
        ' ----------------------------------------------------
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        ' Both type GUIDs are copied from the parent's tag into every child tag, so children keep
        ' the full key of the level they belong to.
        Dim SIDTipoGruppoSupporto2 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto2
        ' ----------------------------------------------------
        ' PARAMETRI DELLA FUNZIONE
        ' ----------------------------------------------------
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupporto As String
        Dim NodoInserito As TreeNode
        Dim PredefinitoGruppoSupporto As Boolean = False

        ' The connection string is built from the inherited server and database names. The open
        ' sits outside the main Try, so an open failure is reported once and nothing else runs,
        ' not even the clearing of the node.
        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreVerificato = True
            MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try
        ' The Try/Finally is entered only after a successful open, so its Finally never runs
        ' against a connection that failed to open.
        If Not ErroreVerificato Then
            Try
            ' Children are removed before the first query, so if a query then fails the node stays
            ' empty or partial instead of keeping its old contents.
            NodoPadre.Nodes.Clear()

            ' Existence check only. It matches rows for this organisation, problem type and
            ' group-type pair whose group is the null GUID, which the code renders as the entry
            ' for everything below this level.
            Query = "select SIDGruppoSupporto"
            Query = Query & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Query = Query & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Query = Query & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            Query = Query & "   and SIDGruppoSupporto = @GuidNullo"
            ComandoSQL = New SqlClient.SqlCommand(Query, ConnessioneDB)
            ' GUIDs are passed as strings through AddWithValue, so the server converts them when
            ' comparing with the columns.
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
            ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
            Try
                ' Only ExecuteReader failures are caught and shown here. Other exceptions inside
                ' the outer Try, such as a getter failing on an unexpected column type, pass to
                ' the caller after the Finally has run.
                RecordSet = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreVerificato = True
                MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try
            If Not ErroreVerificato Then
                With RecordSet
                    ' Only HasRows is tested, with no Read, so a single catch-all node is added
                    ' however many matching rows exist.
                    If .HasRows Then
                        ' Added before any group node, so it sits first among the children. Its
                        ' tag carries GUID_NULLO as the group, the same key the query matched.
                        NodoInserito = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                        NodoInserito.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                        NodoInserito.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                        NodoInserito.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NodoInserito.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                        NodoInserito.Tag.SIDGruppoSupporto = GUID_NULLO
                    End If
                    ' The reader is closed before the next ExecuteReader because an open reader
                    ' blocks further commands on the same connection unless multiple active result
                    ' sets are enabled.
                    .Close()
                End With

                ' Returns only the row whose group equals GUID_SISTEMA for this type pair. The
                ' inner joins drop the row unless its group types and group also exist in
                ' TipiGruppoSupporto1, TipiGruppoSupporto2 and GruppiSupporto.
                Query = "select distinct TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                ' The third column is computed per row by the database function. It receives the
                ' organisation, the problem type, the null GUID in its third and fourth arguments,
                ' and the row's own group types and group. Its result is read with GetBoolean, so
                ' it must come back as a bit.
                Query = Query & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura(@SIDOrganizzazione,"
                Query = Query & "        @SIDTipoProblema1,"
                Query = Query & "        @GuidNullo,"
                Query = Query & "        @GuidNullo,"
                Query = Query & "        TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                Query = Query & "        TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                Query = Query & "        TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto)"
                Query = Query & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
                Query = Query & " inner join TipiGruppoSupporto1"
                Query = Query & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Query = Query & " inner join TipiGruppoSupporto2"
                Query = Query & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Query = Query & " inner join GruppiSupporto"
                Query = Query & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                Query = Query & " where TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = @SIDOrganizzazione"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = @SIDTipoProblema1"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> @GuidNullo"
                ' This system group is placed before the alphabetical list, and its label gets the
                ' localized default suffix.
                Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = @GuidSistema"
                ComandoSQL = New SqlClient.SqlCommand(Query, ConnessioneDB)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
                ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                ComandoSQL.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                Try
                    RecordSet = ComandoSQL.ExecuteReader
                Catch Errore As Exception
                    ErroreVerificato = True
                    MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try
                If Not ErroreVerificato Then
                    With RecordSet
                        If .HasRows Then
                            While .Read
                                ' Reset so each row is read again from column 0.
                                I = 0

                                SIDGruppoSupporto = .GetGuid(I)
                                I = I + 1

                                ' Trim removes padding before the suffix is appended. For example,
                                ' a stored "Assistenza   " becomes "Assistenza" followed by a
                                ' space and the Predefinito resource text in parentheses.
                                DescrizioneGruppoSupporto = Trim(.GetString(I)) & " (" & My.Resources.Predefinito & ")"
                                I = I + 1

                                ' A False value leads to the greyed, struck-through forbidden
                                ' styling below. The node is added either way.
                                PredefinitoGruppoSupporto = .GetBoolean(I)

                                ' The tag stores the parent's type pair plus this row's group
                                ' GUID, so each node carries the full key of its group.
                                NodoInserito = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                NodoInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                                NodoInserito.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoInserito.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                If Not PredefinitoGruppoSupporto Then
                                    NodoInserito.ForeColor = Color.Gray
                                    ' Or on the FontStyle flags adds strikeout while keeping the
                                    ' tree's own style: Regular (0) Or Strikeout (8) gives 8, and
                                    ' Bold (1) Or Strikeout gives 9. The base font is always taken
                                    ' from TreeViewGruppiSupportoAutorizzatiChiusura, whichever
                                    ' tree NodoPadre belongs to.
                                    NodoInserito.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiChiusura.Font, Me.TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                                    NodoInserito.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    NodoInserito.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                Else
                                    NodoInserito.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                    NodoInserito.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                End If
                            End While
                        End If
                        .Close()
                    End With

                    ' The third query has the same shape as the second but excludes both the null
                    ' and the system GUID. Distinct collapses repeated rows, so the remaining
                    ' groups follow the default one without repeats.
                    Query = "select distinct TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    Query = Query & "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura(@SIDOrganizzazione,"
                    Query = Query & "        @SIDTipoProblema1,"
                    Query = Query & "        @GuidNullo,"
                    Query = Query & "        @GuidNullo,"
                    Query = Query & "        TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                    Query = Query & "        TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                    Query = Query & "        TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto)"
                    Query = Query & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
                    Query = Query & " inner join TipiGruppoSupporto1"
                    Query = Query & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Query = Query & " inner join TipiGruppoSupporto2"
                    Query = Query & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Query = Query & " inner join GruppiSupporto"
                    Query = Query & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    Query = Query & " where TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = @SIDOrganizzazione"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = @SIDTipoProblema1"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> @GuidNullo"
                    Query = Query & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> @GuidSistema"
                    ' Sorting by description makes these children appear alphabetically after the
                    ' catch-all and default nodes.
                    Query = Query & " order by GruppiSupporto.DescrizioneGruppoSupporto"
                    ComandoSQL = New SqlClient.SqlCommand(Query, ConnessioneDB)
                    ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited.ToString)
                    ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited.ToString)
                    ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
                    ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
                    ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                    ComandoSQL.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                    Try
                        RecordSet = ComandoSQL.ExecuteReader
                    Catch Errore As Exception
                        ErroreVerificato = True
                        MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End Try
                    ' Reached only if the open and both earlier queries succeeded.
                    If Not ErroreVerificato Then
                        With RecordSet
                            If .HasRows Then
                                While .Read
                                    I = 0

                                    SIDGruppoSupporto = .GetGuid(I)
                                    I = I + 1

                                    ' No suffix here, unlike the system group, so only that group
                                    ' is labelled as default.
                                    DescrizioneGruppoSupporto = Trim(.GetString(I))
                                    I = I + 1

                                    ' Same flag and same styling rule as for the system group
                                    ' above.
                                    PredefinitoGruppoSupporto = .GetBoolean(I)

                                    NodoInserito = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                    NodoInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                                    NodoInserito.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoInserito.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                    If Not PredefinitoGruppoSupporto Then
                                        NodoInserito.ForeColor = Color.Gray
                                        NodoInserito.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiChiusura.Font, Me.TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                                        NodoInserito.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        NodoInserito.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Else
                                        NodoInserito.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                        NodoInserito.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End While
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            ' Runs whether or not a query failed. The reader may already have been closed by the
            ' With blocks, and closing a SqlDataReader again has no further effect. The connection
            ' is closed last so it is released even after an error.
            If RecordSet IsNot Nothing Then RecordSet.Close()
            ConnessioneDB.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates one root node in the approval tree and fills it from there. The tree is not cleared
    ''' here, so each call adds another root.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazione_NodoRadice()
        ' The root label comes from the Radice resource, and the node returned by Add is kept so
        ' its tag, icon and children can be set.
        Dim NodoInserito As TreeNode = TreeViewGruppiSupportoAutorizzatiApprovazione.Nodes.Add(My.Resources.Radice) ' Nodo inserito sotto la radice della struttura

        ' Tagged with the first-level problem type node kind, and shown with the matching icon for
        ' both normal and selected states.
        NodoInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)
        NodoInserito.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)
        NodoInserito.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)

        ' Children are loaded before Expand, so the root opens already showing the group types of
        ' the first level.
        CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(NodoInserito)
        NodoInserito.Expand()
    End Sub

End Class

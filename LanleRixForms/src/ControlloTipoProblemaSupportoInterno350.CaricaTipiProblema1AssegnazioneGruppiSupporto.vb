' Builds the "authorized support groups for assignment" branch of a tree, and the root node of the
' matching closure tree, from TipiProblema1GruppiSupportoAutorizzatiAssegnazione for the current
' SIDOrganizzazione and SIDTipoProblema1.
' CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2 fills a node
' carrying a SIDTipoGruppoSupporto1 with level-4 children. It then hands each child to
' CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto, which adds level-5
' support-group leaves. Both methods run the same three queries in the same order: a catch-all row
' stored as GUID_NULLO, the GUID_SISTEMA row marked as default, then every other row sorted by
' description. The Guid keys travel down through each node's late-bound Tag.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region "TreeView Gruppi Supporto Autorizzati Assegnazione"

    ''' <summary>
    ''' Replaces the children of NodoPadre with one node per authorized second-level support-group
    ''' type, and fills each of those nodes before moving to the next. NodoPadre.Tag must expose
    ''' SIDTipoGruppoSupporto1. Any query failure shows a message box and skips the remaining
    ''' queries, so nodes already added stay in place. If no query returns rows, NodoPadre ends up
    ''' with no children at all.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)
        Dim Contatore As Integer = 0
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim Stringa As String = ""

        ' Tag is read late-bound, so a Tag without a SIDTipoGruppoSupporto1 member fails at run
        ' time. The value is also an input to all three queries and is copied onto every child
        ' created below.
        Dim SIDTipoGruppoSupporto1 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
        Dim SIDTipoGruppoSupporto2Letto As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2Letto As String
        Dim NodoFiglio As TreeNode

        ' Each call uses its own connection. The nested call at the loop below therefore never
        ' shares this connection, whose reader is still open while it runs.
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ExcErrore As Exception
            ' When Open fails, ErroreLettura skips the whole body, so neither the Finally block
            ' nor Nodes.Clear runs, and the node's existing children are left untouched.
            ErroreLettura = True
            MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErroreLettura = False Then
            ' There is no Catch on this block. An exception not caught by the inner Try blocks,
            ' for example from GetString on a NULL description, leaves the method after the
            ' Finally block has closed the reader and the connection.
            Try
            ' Clearing first makes a reload replace the children instead of adding duplicates. It
            ' happens only after the connection has opened, so a failed open keeps the old
            ' children.
            NodoPadre.Nodes.Clear()

            ' Checks whether any assignment row has SIDTipoGruppoSupporto2 equal to GUID_NULLO,
            ' which marks authorization for everything under this first-level type. Only HasRows
            ' is tested below, so the selected column is never read.
            Stringa = "select SIDTipoGruppoSupporto2"
            Stringa = Stringa & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Stringa = Stringa & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Stringa = Stringa & "   and SIDTipoGruppoSupporto2 = @GuidNullo"
            Comando = New SqlCommand(Stringa, Connessione)
            ' Every Guid is passed as its string form through AddWithValue, so each parameter
            ' reaches the server as text, not as a Guid-typed value.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
            Try
                Reader = Comando.ExecuteReader
            Catch ExcErrore As Exception
                ErroreLettura = True
                MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If ErroreLettura = False Then
                With Reader
                    ' A single matching row is enough to add the catch-all node. Several matching
                    ' rows still produce only one node, because Read is never called.
                    If .HasRows Then
                        ' The catch-all node goes first among the children and stores GUID_NULLO
                        ' as its SIDTipoGruppoSupporto2. Unlike the other nodes it is not passed
                        ' to the level-5 loader, so it gets no children.
                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_4)
                        ' IndexOfKey returns -1 when the key is missing from the image list. In
                        ' that case the node carries -1 as its image index.
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, otherwise that call fails while this reader is still open.
                    .Close()
                End With


                ' Selects the default entry, whose SIDTipoGruppoSupporto2 equals GUID_SISTEMA. The
                ' inner joins drop any assignment whose TipiGruppoSupporto1 or TipiGruppoSupporto2
                ' row is missing. DISTINCT folds repeated assignment rows for the same type into
                ' one row per id and description pair.
                Stringa = "select distinct TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"
                Stringa = Stringa & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                Stringa = Stringa & " inner join TipiGruppoSupporto1"
                Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Stringa = Stringa & " inner join TipiGruppoSupporto2"
                Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Stringa = Stringa & " where TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = @SIDTipoProblema1"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> @GuidNullo"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = @GuidSistema"
                Comando = New SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                Try
                    Reader = Comando.ExecuteReader
                Catch ExcErrore As Exception
                    ErroreLettura = True
                    MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If ErroreLettura = False Then
                    With Reader
                        If .HasRows Then
                            ' Every returned row becomes a node placed after the catch-all node.
                            ' Each row is handled in read order, while the outer reader stays
                            ' open.
                            Do While .Read
                                Contatore = 0
                                ' Contatore is the column ordinal: 0 is the Guid and 1 is the
                                ' description. GetGuid expects column 0 to come back as a
                                ' uniqueidentifier.
                                SIDTipoGruppoSupporto2Letto = .GetGuid(Contatore)
                                Contatore = Contatore + 1
                                ' Trim strips the padding before the default marker is appended.
                                ' For example, a stored "Rete   " becomes "Rete (" followed by the
                                ' Predefinito resource text and ")".
                                DescrizioneTipoGruppoSupporto2Letto = Trim(.GetString(Contatore)) & " (" & My.Resources.Predefinito & ")"

                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2Letto)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_4)
                                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Letto

                                ' Fills this node's level-5 children on a fresh connection before
                                ' the next row is read. The recursion depth is one, because the
                                ' level-5 loader never calls back into this method.
                                CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(NodoFiglio)
                            Loop
                        End If
                        .Close()
                    End With


                    ' Selects every remaining assigned type, excluding both the catch-all and the
                    ' default ids. It uses the same joins and DISTINCT as the default query, so
                    ' these nodes follow the default node.
                    Stringa = "select distinct TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"
                    Stringa = Stringa & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                    Stringa = Stringa & " inner join TipiGruppoSupporto1"
                    Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Stringa = Stringa & " inner join TipiGruppoSupporto2"
                    Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Stringa = Stringa & " where TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = @SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> @GuidNullo"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> @GuidSistema"
                    ' Only this query is ordered, so these nodes appear alphabetically by
                    ' description. The earlier default nodes keep whatever order the server
                    ' returns.
                    Stringa = Stringa & " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"
                    Comando = New SqlCommand(Stringa, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ExcErrore As Exception
                        ErroreLettura = True
                        MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If ErroreLettura = False Then
                        With Reader
                            If .HasRows Then
                                Do While .Read
                                    Contatore = 0
                                    SIDTipoGruppoSupporto2Letto = .GetGuid(Contatore)
                                    Contatore = Contatore + 1
                                    ' No default marker is added here, which is what sets these
                                    ' nodes apart from the default one in the displayed text.
                                    DescrizioneTipoGruppoSupporto2Letto = Trim(.GetString(Contatore))

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2Letto)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_4)
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Letto

                                    CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(NodoFiglio)
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Runs on both normal exit and exception. It closes the last reader assigned, which
            ' may already be closed, and then the connection that this call opened.
            If Reader IsNot Nothing Then Reader.Close()
            Connessione.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Replaces the children of a level-4 node with authorized support groups for its pair of type
    ''' ids, producing leaves tagged as level 5. It uses the same three-query order as the level-4
    ''' loader, with SIDGruppoSupporto taking the place of SIDTipoGruppoSupporto2. Nodes already
    ''' added survive a later failed query.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(ByRef NodoPadre As TreeNode)
        Dim Contatore As Integer = 0
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim Stringa As String = ""

        ' Both ids come from the parent's late-bound Tag. For the catch-all level-4 node,
        ' SIDTipoGruppoSupporto2 is GUID_NULLO, although that node is never passed here by the
        ' level-4 loader.
        Dim SIDTipoGruppoSupporto1 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
        Dim SIDTipoGruppoSupporto2 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, Guid)
        Dim SIDGruppoSupportoLetto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupportoLetto As String
        Dim NodoFiglio As TreeNode

        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ExcErrore As Exception
            ErroreLettura = True
            MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErroreLettura = False Then
            Try
            NodoPadre.Nodes.Clear()

            ' Checks for an assignment row whose SIDGruppoSupporto is GUID_NULLO, meaning every
            ' group under this second-level type. As in the level-4 method, only HasRows is
            ' tested.
            Stringa = "select SIDGruppoSupporto"
            Stringa = Stringa & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Stringa = Stringa & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Stringa = Stringa & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            Stringa = Stringa & "   and SIDGruppoSupporto = @GuidNullo"
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
            Try
                Reader = Comando.ExecuteReader
            Catch ExcErrore As Exception
                ErroreLettura = True
                MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If ErroreLettura = False Then
                With Reader
                    If .HasRows Then
                        ' The catch-all leaf copies both parent ids and stores GUID_NULLO as
                        ' SIDGruppoSupporto. It is always the first child when it is present.
                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_5)
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                        NodoFiglio.Tag.SIDGruppoSupporto = GUID_NULLO
                    End If
                    .Close()
                End With


                ' Selects the default group, whose SIDGruppoSupporto equals GUID_SISTEMA. The
                ' extra join on GruppiSupporto supplies the description, and it also drops
                ' assignments whose group row is missing.
                Stringa = "select distinct TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto"
                Stringa = Stringa & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                Stringa = Stringa & " inner join TipiGruppoSupporto1"
                Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Stringa = Stringa & " inner join TipiGruppoSupporto2"
                Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Stringa = Stringa & " inner join GruppiSupporto"
                Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                Stringa = Stringa & " where TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = @SIDTipoProblema1"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> @GuidNullo"
                Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = @GuidSistema"
                Comando = New SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                Try
                    Reader = Comando.ExecuteReader
                Catch ExcErrore As Exception
                    ErroreLettura = True
                    MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If ErroreLettura = False Then
                    With Reader
                        If .HasRows Then
                            ' Unlike the level-4 loader, only the first row is read. If the query
                            ' returns several id and description pairs, just one default leaf is
                            ' added.
                            .Read()
                            Contatore = 0
                            SIDGruppoSupportoLetto = .GetGuid(Contatore)
                            Contatore = Contatore + 1
                            DescrizioneGruppoSupportoLetto = Trim(.GetString(Contatore)) & " (" & My.Resources.Predefinito & ")"

                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupportoLetto)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_5)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupportoLetto
                        End If
                        .Close()
                    End With


                    ' Selects every remaining authorized group, excluding the catch-all and
                    ' default ids, sorted by description. These leaves follow the catch-all and
                    ' default leaves.
                    Stringa = "select distinct TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto"
                    Stringa = Stringa & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                    Stringa = Stringa & " inner join TipiGruppoSupporto1"
                    Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Stringa = Stringa & " inner join TipiGruppoSupporto2"
                    Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Stringa = Stringa & " inner join GruppiSupporto"
                    Stringa = Stringa & "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    Stringa = Stringa & " where TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = @SIDOrganizzazione"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> @GuidNullo"
                    Stringa = Stringa & "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> @GuidSistema"
                    Stringa = Stringa & " order by GruppiSupporto.DescrizioneGruppoSupporto"
                    Comando = New SqlCommand(Stringa, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ExcErrore As Exception
                        ErroreLettura = True
                        MsgBox(ExcErrore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If ErroreLettura = False Then
                        With Reader
                            If .HasRows Then
                                ' Level-5 nodes are leaves. Nothing is loaded below them, so each
                                ' row only adds a node carrying the three ids.
                                Do While .Read
                                    Contatore = 0
                                    SIDGruppoSupportoLetto = .GetGuid(Contatore)
                                    Contatore = Contatore + 1
                                    DescrizioneGruppoSupportoLetto = Trim(.GetString(Contatore))

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupportoLetto)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_5)
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupportoLetto
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Runs on both normal exit and exception. It closes the last reader and this call's
            ' own connection, so the caller's connection and reader are not affected.
            If Reader IsNot Nothing Then Reader.Close()
            Connessione.Close()
            End Try
        End If
    End Sub

#End Region

#Region "TreeView Chiusura Problema/Intervento Interno"

#Region "TreeView Gruppi Supporto Autorizzati Chiusura"

    ''' <summary>
    ''' Adds a root node to TreeViewGruppiSupportoAutorizzatiChiusura and fills it through the
    ''' closure loader. The tree is not cleared first, so each call adds one more root alongside any
    ''' existing ones.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiChiusura_NodoRadice()
        Dim NodoRadice As TreeNode

        NodoRadice = TreeViewGruppiSupportoAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
        ' The root is tagged as level 2 without any Guid fields. Its children are produced by the
        ' closure loader called below.
        NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_2)
        NodoRadice.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)
        NodoRadice.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)

        ' Children are loaded before the root is expanded, so the first expansion already shows
        ' the loaded entries.
        CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(NodoRadice)

        ' Expands only the root. Deeper nodes keep their default collapsed state.
        NodoRadice.Expand()
    End Sub

#End Region

#End Region

End Class

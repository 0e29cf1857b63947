' Builds the tree of support groups allowed to close the current problem type, under a node passed
' in by the caller, with one level for first-level groups and one for the second-level groups
' beneath each. Both methods follow the same pattern: open a connection, clear the parent's
' children, and run three queries in order. The first query checks for a wildcard row whose group
' is GUID_NULLO and, if one exists, adds an "all" node. The second adds the GUID_SISTEMA group as
' a default entry, and the third adds every other group sorted by description. Each group node
' added by the first method is passed to the second, which in turn passes its nodes to
' CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraGruppiSupporto. Both methods read
' SIDOrganizzazione, SIDTipoProblema1, NomeServer, NomeDatabase and the tree view's font from the
' class, so these must be set before the first call.
Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Rebuilds NodoPadre's children with the first-level groups authorized for SIDTipoProblema1
    ''' and fills each group node's subtree through the second method. Failures are reported to the
    ''' user in a message box rather than thrown, and the remaining steps are skipped.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)

        ' Column cursor for the reader, reset to 0 for each row and advanced through columns 0, 1
        ' and 2 (group id, description, active flag).
        Dim KIndice As Integer = 0

        Dim newSqlConnection As SqlClient.SqlConnection
        Dim newSqlCommand As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was ever created.
        Dim newSqlDataReader As SqlClient.SqlDataReader = Nothing

        ' Defaults to False; once any open or query step sets it, every later step is skipped, so
        ' at most one error message is shown per call.
        Dim Errore As Boolean

        Dim strSQL As String = ""

        ' Reused for each row read; the value ends up in each node's Tag and is what the second
        ' method later reads back from that Tag.
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim DescrizioneTipoProblema1 As String
        Dim NodoTipoProblema1 As TreeNode

        ' Taken from the third column returned by
        ' dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura; False changes how the node is
        ' drawn.
        Dim AttivoTipoProblema1 As Boolean = False

        ' Each call opens its own connection. Because of this, the nested call made while this
        ' method's reader is still open runs on a separate connection and does not compete for the
        ' same one.
        newSqlConnection = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            ' If opening fails, the method shows the message and returns without clearing
            ' NodoPadre, so any existing children stay in place.
            newSqlConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            Try

            ' Clearing first makes a repeated call rebuild the branch instead of appending
            ' duplicates. Since this happens before any query runs, a later query failure leaves
            ' the branch only partly filled.
            NodoPadre.Nodes.Clear()

            ' Wildcard check: looks for a row whose first-level group is GUID_NULLO for this
            ' organization and problem type. Only the presence of such a row matters, so no column
            ' is read.
            strSQL = "select SIDTipoGruppoSupporto1"
            strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
            strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            strSQL = strSQL & "   and SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'"

            ' The query text is built by string concatenation of Guid.ToString values wrapped in
            ' quotes; no parameters are used.
            newSqlCommand = New SqlClient.SqlCommand(strSQL, newSqlConnection)

            Try
                newSqlDataReader = newSqlCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then

                With newSqlDataReader

                    ' A row with a null group adds a single "all authorized groups" node at the
                    ' top. This node is not passed to the second method, so it never gets
                    ' children.
                    If .HasRows = True Then
                        NodoTipoProblema1 = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALL_ASSEGNAZIONE)
                        ' Tag holds a TipoNodo. Because Tag is typed Object, member assignments
                        ' such as SIDTipoGruppoSupporto1 below are bound at run time against
                        ' TipoNodo.
                        NodoTipoProblema1.Tag =
                            New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA)
                        ' The image index is looked up by key in the shared dynamic image list. A
                        ' missing key yields -1.
                        NodoTipoProblema1.ImageIndex =
                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        NodoTipoProblema1.SelectedImageIndex =
                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        ' Storing GUID_NULLO in the Tag marks this node as the wildcard entry
                        ' rather than a specific group.
                        NodoTipoProblema1.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO
                    End If

                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, because a connection allows only one open reader by default.
                    .Close()
                End With

                ' Default-group query: joins the authorization row to TipiGruppoSupporto1 on
                ' organization and group to get the description. The function is passed the
                ' organization, the problem type, the row's first-level group, and GUID_NULLO for
                ' the other levels; its result is read below as a Boolean.
                strSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                strSQL = strSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                strSQL = strSQL & "         '" & SIDTipoProblema1.ToString & "',"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                strSQL = strSQL & "         TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
                strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
                strSQL = strSQL & " inner join TipiGruppoSupporto1"
                strSQL = strSQL & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                strSQL = strSQL & " where TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> '" & GUID_NULLO.ToString & "'"
                ' Combined with the previous condition, this keeps only the row for the
                ' GUID_SISTEMA group, so the default entry comes out ahead of the sorted list that
                ' follows.
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"

                newSqlCommand = New SqlClient.SqlCommand(strSQL, newSqlConnection)

                Try
                    newSqlDataReader = newSqlCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then

                    With newSqlDataReader

                        If .HasRows = True Then

                            ' Only the first row is consumed. Any further rows in this result are
                            ' ignored.
                            .Read()
                            KIndice = 0
                            SIDTipoGruppoSupporto1 = .GetGuid(KIndice)
                            KIndice += 1
                            ' Descriptions are trimmed and tagged as the default. For example,
                            ' "Rete   " becomes "Rete (" followed by the Predefinito resource text
                            ' and ")".
                            DescrizioneTipoProblema1 = Trim(.GetString(KIndice)) & " (" & My.Resources.Predefinito & ")"
                            KIndice += 1
                            AttivoTipoProblema1 = .GetBoolean(KIndice)

                            ' The node type is the same constant used for the wildcard node; the
                            ' two are told apart by the group id stored in the Tag.
                            NodoTipoProblema1 = NodoPadre.Nodes.Add(DescrizioneTipoProblema1)
                            NodoTipoProblema1.Tag =
                                New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA)
                            NodoTipoProblema1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            ' An inactive flag shows the node in gray with strikeout and the
                            ' "vietato" icon. Active nodes keep the default font and use the
                            ' normal group icon.
                            If AttivoTipoProblema1 = False Then
                                NodoTipoProblema1.ForeColor = Color.Gray
                                ' A new Font is built from the tree view's current font with
                                ' Strikeout added to its existing style, so bold or italic from
                                ' the tree view is preserved.
                                NodoTipoProblema1.NodeFont =
                                    New Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font,
                                             TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                                NodoTipoProblema1.ImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                NodoTipoProblema1.SelectedImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                            Else
                                NodoTipoProblema1.ImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                NodoTipoProblema1.SelectedImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            End If

                            ' Fills this group's second-level children immediately, while this
                            ' method's reader is still open. This works only because the callee
                            ' opens its own connection.
                            CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(NodoTipoProblema1)

                        End If

                        .Close()
                    End With

                    ' Remaining groups: the same columns and function call as the default query,
                    ' but excluding both the null and the system group and ordered by description.
                    ' The final order is therefore the wildcard node, then the default group, then
                    ' the rest alphabetically.
                    strSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                    strSQL = strSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                    strSQL = strSQL & "         '" & SIDTipoProblema1.ToString & "',"
                    strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                    strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                    strSQL = strSQL & "         TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                    strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                    strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
                    strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
                    strSQL = strSQL & " inner join TipiGruppoSupporto1"
                    strSQL = strSQL & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    strSQL = strSQL & " where TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> '" & GUID_NULLO.ToString & "'"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                    strSQL = strSQL & " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

                    newSqlCommand = New SqlClient.SqlCommand(strSQL, newSqlConnection)

                    Try
                        newSqlDataReader = newSqlCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then

                        With newSqlDataReader

                            If .HasRows = True Then

                                ' Each row produces one group node and one nested call, so every
                                ' row costs one more connection and three more queries.
                                Do While .Read()
                                    KIndice = 0
                                    SIDTipoGruppoSupporto1 = .GetGuid(KIndice)
                                    KIndice += 1
                                    ' Unlike the default entry, these descriptions get no suffix.
                                    DescrizioneTipoProblema1 = Trim(.GetString(KIndice))
                                    KIndice += 1
                                    AttivoTipoProblema1 = .GetBoolean(KIndice)

                                    NodoTipoProblema1 = NodoPadre.Nodes.Add(DescrizioneTipoProblema1)
                                    NodoTipoProblema1.Tag =
                                        New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA)
                                    ' The second method reads this value back from the Tag as its
                                    ' first-level group filter, so it must be set before the call
                                    ' below.
                                    NodoTipoProblema1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    If AttivoTipoProblema1 = False Then
                                        NodoTipoProblema1.ForeColor = Color.Gray
                                        NodoTipoProblema1.NodeFont =
                                            New Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font,
                                                     TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or
                                                     FontStyle.Strikeout)
                                        NodoTipoProblema1.ImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(
                                                Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                        NodoTipoProblema1.SelectedImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(
                                                Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                    Else
                                        NodoTipoProblema1.ImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        NodoTipoProblema1.SelectedImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    End If
                                    ' Recurses into the second level for each listed group, just
                                    ' as for the default group above.
                                    CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(
                                        NodoTipoProblema1)

                                Loop

                            End If

                            ' Closes the reader at the end of the normal path; the Finally block
                            ' repeats this for paths that leave early.
                            .Close()
                        End With

                    End If

                End If

            End If

            Finally
            ' Runs even if building nodes throws. Closing a reader that was already closed in a
            ' With block has no effect, and closing the connection releases it whether or not an
            ' error occurred.
            If newSqlDataReader IsNot Nothing Then newSqlDataReader.Close()
            newSqlConnection.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds NodoPadre's children with the second-level groups authorized under the first-level
    ''' group stored in NodoPadre's Tag. Each resulting node is handed to the next-level loader. It
    ''' uses the same three-query sequence and the same error handling as the first-level method.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)

        Dim KIndice As Integer = 0

        Dim newSqlConnection As SqlClient.SqlConnection
        Dim newSqlCommand As SqlClient.SqlCommand
        Dim newSqlDataReader As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean

        Dim strSQL As String = ""

        ' The parent must carry a TipoNodo Tag with SIDTipoGruppoSupporto1 set, as the first-level
        ' method does before calling here. That id filters every query below.
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        ' Despite its name, this variable receives second-level group ids (column
        ' SIDTipoGruppoSupporto2), not problem-type ids.
        Dim SIDTipoProblema2 As Guid = GUID_NULLO
        Dim DescrizioneTipoProblema2 As String
        Dim NodoTipoProblema2 As TreeNode

        Dim AttivoTipoProblema2 As Boolean = False

        ' A separate connection is used because the caller's reader is still open on its own
        ' connection while this runs.
        newSqlConnection = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            newSqlConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            Try

            ' Cleared only after the connection opens. If opening fails, the existing children
            ' remain.
            NodoPadre.Nodes.Clear()

            ' Wildcard check at the second level: looks for a row under this first-level group
            ' whose second-level group is GUID_NULLO.
            strSQL = "select SIDTipoGruppoSupporto2"
            strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
            strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            strSQL = strSQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            strSQL = strSQL & "   and SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'"

            newSqlCommand = New SqlClient.SqlCommand(strSQL, newSqlConnection)

            Try
                newSqlDataReader = newSqlCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then

                With newSqlDataReader

                    If .HasRows = True Then
                        ' The "all objects below this level" node carries both ids, with
                        ' GUID_NULLO as the second-level id to mark it as the wildcard. It is not
                        ' expanded further.
                        NodoTipoProblema2 = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoTipoProblema2.Tag =
                            New TipoNodo(
                                StoredProcedures.TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO2_AUTORIZZATO_CHIUSURA)
                        NodoTipoProblema2.ImageIndex =
                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoTipoProblema2.SelectedImageIndex =
                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoTipoProblema2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NodoTipoProblema2.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO

                    End If

                    ' Closed here so the next query can open a reader on the same connection.
                    .Close()
                End With

                ' Default second-level query: joins TipiGruppoSupporto1 and TipiGruppoSupporto2,
                ' where the second join matches on organization, first-level group and
                ' second-level group. The function now receives both group columns from the row,
                ' while the last level stays GUID_NULLO.
                strSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                strSQL = strSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                strSQL = strSQL & "         '" & SIDTipoProblema1.ToString & "',"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                strSQL = strSQL & "         TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                strSQL = strSQL & "         TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
                strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
                strSQL = strSQL & " inner join TipiGruppoSupporto1"
                strSQL = strSQL & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                strSQL = strSQL & " inner join TipiGruppoSupporto2"
                strSQL = strSQL & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                strSQL = strSQL & " where TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
                ' Restricts the result to the GUID_SISTEMA second-level group under the current
                ' first-level group.
                strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

                newSqlCommand = New SqlClient.SqlCommand(strSQL, newSqlConnection)

                Try
                    newSqlDataReader = newSqlCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then

                    With newSqlDataReader

                        If .HasRows = True Then

                            ' Only one row is read. Its description gets the same default suffix
                            ' as at the first level.
                            .Read()
                            KIndice = 0
                            SIDTipoProblema2 = .GetGuid(KIndice)
                            KIndice += 1
                            DescrizioneTipoProblema2 = Trim(.GetString(KIndice)) & " (" & My.Resources.Predefinito & ")"
                            KIndice += 1
                            AttivoTipoProblema2 = .GetBoolean(KIndice)

                            NodoTipoProblema2 = NodoPadre.Nodes.Add(DescrizioneTipoProblema2)
                            NodoTipoProblema2.Tag =
                                New TipoNodo(
                                    StoredProcedures.TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO2_AUTORIZZATO_CHIUSURA)
                            NodoTipoProblema2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            ' Tags on second-level nodes carry both group ids, which gives the
                            ' next-level loader the full path.
                            NodoTipoProblema2.Tag.SIDTipoGruppoSupporto2 = SIDTipoProblema2
                            ' Inactive rows use the same gray strikeout styling as at the first
                            ' level, but with the second-level "vietato" icon.
                            If AttivoTipoProblema2 = False Then
                                NodoTipoProblema2.ForeColor = Color.Gray
                                NodoTipoProblema2.NodeFont =
                                    New Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font,
                                             TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                                NodoTipoProblema2.ImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(
                                        Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                NodoTipoProblema2.SelectedImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(
                                        Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                            Else
                                NodoTipoProblema2.ImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoTipoProblema2.SelectedImageIndex =
                                    Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If

                            ' Loads the next level under the default second-level group before the
                            ' reader is closed.
                            CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraGruppiSupporto(NodoTipoProblema2)

                        End If

                        .Close()
                    End With

                    ' Remaining second-level groups: the system and null entries are excluded, and
                    ' the rest are sorted by their level-2 description, so they follow the
                    ' wildcard and default nodes.
                    strSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                    strSQL = strSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                    strSQL = strSQL & "         '" & SIDTipoProblema1.ToString & "',"
                    strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                    strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                    strSQL = strSQL & "         TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                    strSQL = strSQL & "         TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                    strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
                    strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
                    strSQL = strSQL & " inner join TipiGruppoSupporto1"
                    strSQL = strSQL & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    strSQL = strSQL & " inner join TipiGruppoSupporto2"
                    strSQL = strSQL & "   on TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    strSQL = strSQL & " where TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
                    strSQL = strSQL & "   and TipiProblema1GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                    strSQL = strSQL & " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"

                    newSqlCommand = New SqlClient.SqlCommand(strSQL, newSqlConnection)

                    Try
                        newSqlDataReader = newSqlCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then

                        With newSqlDataReader

                            If .HasRows = True Then

                                ' One node and one nested load are created per row. The
                                ' description is trimmed without any suffix.
                                Do While .Read()
                                    KIndice = 0
                                    SIDTipoProblema2 = .GetGuid(KIndice)
                                    KIndice += 1
                                    DescrizioneTipoProblema2 = Trim(.GetString(KIndice))
                                    KIndice += 1
                                    AttivoTipoProblema2 = .GetBoolean(KIndice)

                                    NodoTipoProblema2 = NodoPadre.Nodes.Add(DescrizioneTipoProblema2)
                                    NodoTipoProblema2.Tag =
                                        New TipoNodo(
                                            StoredProcedures.TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO2_AUTORIZZATO_CHIUSURA)
                                    NodoTipoProblema2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoTipoProblema2.Tag.SIDTipoGruppoSupporto2 = SIDTipoProblema2
                                    If AttivoTipoProblema2 = False Then
                                        NodoTipoProblema2.ForeColor = Color.Gray
                                        NodoTipoProblema2.NodeFont =
                                            New Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font,
                                                     TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or
                                                     FontStyle.Strikeout)
                                        NodoTipoProblema2.ImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(
                                                Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        NodoTipoProblema2.SelectedImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(
                                                Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    Else
                                        NodoTipoProblema2.ImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NodoTipoProblema2.SelectedImageIndex =
                                            Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If
                                    ' Each listed second-level group is expanded in turn, in
                                    ' description order.
                                    CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraGruppiSupporto(
                                        NodoTipoProblema2)

                                Loop

                            End If

                            ' Closed at the end of the normal path; the Finally block covers early
                            ' exits.
                            .Close()
                        End With

                    End If

                End If

            End If

            Finally
            ' Always releases the reader, if one was created, and the connection, even when
            ' building nodes throws.
            If newSqlDataReader IsNot Nothing Then newSqlDataReader.Close()
            newSqlConnection.Close()
            End Try

        End If

    End Sub

End Class

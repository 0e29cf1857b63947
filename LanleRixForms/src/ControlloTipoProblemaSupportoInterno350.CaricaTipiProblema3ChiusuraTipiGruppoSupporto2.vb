' Rebuilds the children of a tree node for a level-1 support group, using the level-2 support
' groups that are authorized to close the current problem type. It reads them from
' TipiProblema3GruppiSupportoAutorizzatiChiusura over one SQL connection, running three queries in
' a fixed order with the same five filter values. The first query checks for a row with the null
' level-2 GUID and, if one exists, adds a catch-all node. The second adds the system group with a
' suffix, and the third adds every other group sorted by description. Each group node is styled
' from the flag returned by dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura and handed to
' CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraGruppiSupporto. SIDOrganizzazione and
' SIDTipoProblema1 to 3 come from class state, so they must be set before the call.
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms.ModuloFunzioni
Imports DormeNix.RemoteMethods
Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)
        ' Column cursor: it is reset to 0 for each row and advanced after each field, so 0, 1 and
        ' 2 match the guid, description and flag columns in select order.
        Dim Inizio As Integer = 0 'indice inizio campo da leggere
        Dim ConnessioneFlotta As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was ever opened.
        Dim RISex As SqlClient.SqlDataReader = Nothing
        ' Set by a failing open or query, and every later step checks it, so one failure skips all
        ' the rest. If opening fails, the existing child nodes stay. If a query fails after the
        ' clear, only the nodes added so far remain.
        Dim Errore As Boolean
        Dim MyQuery As String = ""
        ' Tag is an Object, so this is a late-bound read. The parent's tag must expose
        ' SIDTipoGruppoSupporto1, which is copied into every child node so each one refers to the
        ' same level-1 group.
        Dim SIDTipoGruppo1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim NewTipoGruppo2 As TreeNode
        Dim SIDTipoGruppo2 As Guid = GUID_NULLO
        Dim Predefinito As Boolean = False
        Dim NomeTipoGruppo2 As String
        ' The connection is created outside any Try and only opened below. Its string comes from
        ' LogiXSP.StringaConnessione with the class's NomeServer and NomeDatabase.
        ConnessioneFlotta = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            'connessione al database - Flotta
            ConnessioneFlotta.Open()
        Catch ex As Exception
            'evidenziato errore nel database di flotta
            Errore = True
            ' The open failed, so the connection was never opened and the whole Try/Finally below
            ' is skipped.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not Errore Then
            ' The Finally closes the reader and the connection whether the steps complete, stop on
            ' Errore or throw. Exceptions raised while reading rows are not caught here; they
            ' propagate after the Finally runs.
            Try
            'aggiorna il treenode
            NodoPadre.Nodes.Clear()
            ' This query only tests existence: it looks for an authorization row whose level-2
            ' group is the null GUID, for the level-1 group taken from the parent node.
            MyQuery = "select SIDTipoGruppoSupporto2"
            MyQuery &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
            MyQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            MyQuery &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            MyQuery &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
            MyQuery &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
            MyQuery &= "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            ' GUID_NULLO is written into the text as a quoted literal, while the other values are
            ' sent as parameters.
            MyQuery &= "   and SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'"

            Comando = New SqlClient.SqlCommand(MyQuery, ConnessioneFlotta)
            ' The GUIDs are sent in their string form, and the server converts them for the
            ' comparisons.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppo1.ToString)
            Try
                RISex = Comando.ExecuteReader()
            Catch ex As Exception
                'evidenziato errore nel database di flotta
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                With RISex
                    ' Only the presence of rows matters here, so no row is read and duplicate rows
                    ' make no difference.
                    If .HasRows Then
                        ' Catch-all node: its tag carries the null GUID as the level-2 group.
                        ' Unlike the group nodes, it always gets the normal icon and is not passed
                        ' on to load children.
                        NewTipoGruppo2 = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NewTipoGruppo2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                        NewTipoGruppo2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NewTipoGruppo2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NewTipoGruppo2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppo1
                        NewTipoGruppo2.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO
                    End If
                    ' The reader must be closed before the next ExecuteReader, because a
                    ' SqlConnection allows only one open data reader at a time unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
                'compone la query complessa
                MyQuery = "select distinct TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                ' The third column is the flag read later with GetBoolean. The function receives
                ' the organization and problem types 1 and 2, the null GUID in the problem-3
                ' position and as the last argument, and each row's own level-1 and level-2
                ' groups.
                MyQuery &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura(@SIDOrganizzazione,"
                MyQuery &= "         @SIDTipoProblema1,"
                MyQuery &= "         @SIDTipoProblema2,"
                MyQuery &= "         '" & GUID_NULLO.ToString & "',"
                MyQuery &= "         TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                MyQuery &= "         TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                MyQuery &= "         '" & GUID_NULLO.ToString & "')"
                MyQuery &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
                MyQuery &= " inner join TipiGruppoSupporto1"
                MyQuery &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                MyQuery &= " inner join TipiGruppoSupporto2"
                MyQuery &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                MyQuery &= " where TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = @SIDOrganizzazione"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = @SIDTipoProblema1"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = @SIDTipoProblema2"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema3 = @SIDTipoProblema3"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
                ' Together with the condition above, this keeps only rows whose level-2 group is
                ' GUID_SISTEMA. The inner joins drop such a row when TipiGruppoSupporto1 or
                ' TipiGruppoSupporto2 has no match, and then no system node is added.
                MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

                ' Parameters belong to each SqlCommand, so the same five values are added again to
                ' the new command.
                Comando = New SqlClient.SqlCommand(MyQuery, ConnessioneFlotta)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppo1.ToString)
                Try
                    RISex = Comando.ExecuteReader()
                Catch ex As Exception
                    'evidenziato errore nel database di flotta
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not Errore Then
                    'tratta gestore di sistema
                    With RISex
                        If .HasRows Then
                            ' Only the first row is read, so at most one system node is added.
                            .Read()
                            Inizio = 0
                            SIDTipoGruppo2 = .GetGuid(Inizio)
                            Inizio += 1
                            ' The description is trimmed and the localized Predefinito text is
                            ' appended in brackets. For example, "Helpdesk   " becomes Helpdesk
                            ' followed by a space and that text in parentheses.
                            NomeTipoGruppo2 = Trim(.GetString(Inizio)) & " (" & My.Resources.Predefinito & ")"
                            Inizio += 1
                            ' Despite its name, this holds the function's result, and the styling
                            ' below depends on it.
                            Predefinito = .GetBoolean(Inizio)
                            NewTipoGruppo2 = NodoPadre.Nodes.Add(NomeTipoGruppo2)
                            NewTipoGruppo2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                            NewTipoGruppo2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppo1
                            NewTipoGruppo2.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppo2
                            ' A false flag shows the group as not authorized, with grey text, a
                            ' struck-out font and the forbidden icon. A true flag keeps the
                            ' default look with the normal icon.
                            If Not Predefinito Then
                                NewTipoGruppo2.ForeColor = System.Drawing.Color.Gray
                                ' The font is built from the tree view's own font with Strikeout
                                ' added to its current style, so family and size match the other
                                ' nodes.
                                NewTipoGruppo2.NodeFont = New System.Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or System.Drawing.FontStyle.Strikeout)
                                NewTipoGruppo2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                NewTipoGruppo2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                            Else
                                NewTipoGruppo2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NewTipoGruppo2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If
                            ' Each system or custom group node, but not the catch-all node, goes
                            ' to this method right after it is built and styled.
                            CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraGruppiSupporto(NewTipoGruppo2)
                        End If
                        .Close()
                    End With
                    'compone la query complessa
                    MyQuery = "select distinct TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                    ' Same columns, function call and joins as the system query; only the last
                    ' condition and the ordering differ.
                    MyQuery &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura(@SIDOrganizzazione,"
                    MyQuery &= "         @SIDTipoProblema1,"
                    MyQuery &= "         @SIDTipoProblema2,"
                    MyQuery &= "         '" & GUID_NULLO.ToString & "',"
                    MyQuery &= "         TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                    MyQuery &= "         TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                    MyQuery &= "         '" & GUID_NULLO.ToString & "')"
                    MyQuery &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
                    MyQuery &= " inner join TipiGruppoSupporto1"
                    MyQuery &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    MyQuery &= " inner join TipiGruppoSupporto2"
                    MyQuery &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    MyQuery &= " where TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = @SIDOrganizzazione"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = @SIDTipoProblema1"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = @SIDTipoProblema2"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema3 = @SIDTipoProblema3"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
                    ' Excludes both the null and the system group, so these rows never repeat the
                    ' two nodes added above.
                    MyQuery &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                    ' Sorting by description fixes the node order. For descriptions Beta and Alfa,
                    ' the tree shows the catch-all node, then the system node, then Alfa, then
                    ' Beta.
                    MyQuery &= " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"
                    Comando = New SqlClient.SqlCommand(MyQuery, ConnessioneFlotta)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppo1.ToString)
                    Try
                        RISex = Comando.ExecuteReader()
                    Catch ex As Exception
                        'evidenziato errore nel database di flotta
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If Not Errore Then
                        'tratta gestori custom
                        With RISex
                            If .HasRows Then
                                ' Every row becomes a node, read with the same three-column layout
                                ' as the system row but with no suffix.
                                While .Read()
                                    Inizio = 0
                                    SIDTipoGruppo2 = .GetGuid(Inizio)
                                    Inizio += 1
                                    NomeTipoGruppo2 = Trim(.GetString(Inizio))
                                    Inizio += 1
                                    Predefinito = .GetBoolean(Inizio)
                                    NewTipoGruppo2 = NodoPadre.Nodes.Add(NomeTipoGruppo2)
                                    NewTipoGruppo2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                                    NewTipoGruppo2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppo1
                                    NewTipoGruppo2.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppo2
                                    If Not Predefinito Then
                                        NewTipoGruppo2.ForeColor = System.Drawing.Color.Gray
                                        NewTipoGruppo2.NodeFont = New System.Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or System.Drawing.FontStyle.Strikeout)
                                        NewTipoGruppo2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        NewTipoGruppo2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    Else
                                        NewTipoGruppo2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NewTipoGruppo2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If
                                    CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraGruppiSupporto(NewTipoGruppo2)
                                End While
                            End If
                            ' Closed here on normal completion; the Finally closes it again, which
                            ' SqlDataReader allows.
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            'chiusura connessioni
            If RISex IsNot Nothing Then RISex.Close()
            ' Closing in Finally releases the connection even when a query failed or a row read
            ' threw.
            ConnessioneFlotta.Close()
            End Try
        End If
    End Sub

End Class

' Rebuilds the children of a tree node with the level-1 support group types linked to the problem
' type given by SIDOrganizzazione and SIDTipoProblema1, 2 and 3. It reads them from
' TipiProblema3GruppiSupportoAutorizzatiAssegnazione with three queries run in order on one
' connection, and closes each reader before the next opens. The first query checks for a
' GUID_NULLO row and adds one catch-all node if there is one. The second adds the GUID_SISTEMA
' group with a suffix, and the third adds every other group, sorted by description. Each group
' node carries a TipoNodo tag with its group GUID, is drawn grey and struck through when the third
' column is False, and is passed to
' CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2.
Imports LanleRix.StoredProcedures
Imports LanleRix

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' SIDOrganizzazione and SIDTipoProblema1, 2 and 3 are instance members read by every query, so
    ''' they must be set before this is called.
    ''' </summary>
    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)
        ' Column index into the current reader row, reset to 0 for each row and stepped 0, 1, 2
        ' for the GUID, description and flag columns.
        Dim Contatore As Integer = 0
        Dim SqlConn As SqlClient.SqlConnection
        Dim Sqlcmd As SqlClient.SqlCommand

        Dim MieReaderSql As SqlClient.SqlDataReader = Nothing

        ' Set by a failed Open or ExecuteReader; once True, every later step is skipped, so no
        ' command runs on a closed connection or reads a reader that never opened.
        Dim ErroreLettura As Boolean
        Dim TestoComando As String = ""

        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1 As String
        ' Holds the per-row value of dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione;
        ' False selects the greyed, struck-through style.
        Dim Predefinito As Boolean = False
        Dim MioNuovoNodo As TreeNode

        'Apertura connessione
        SqlConn = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        ' An Open failure shows a message box instead of throwing, and the Finally below is then
        ' not reached because it sits inside the If.
        Try
            SqlConn.Open()
        Catch ex As Exception
            ErroreLettura = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErroreLettura Then
            ' This Try has no Catch, so an exception while reading rows reaches the caller, for
            ' example a NULL read with GetGuid, GetString or GetBoolean. The Finally still closes
            ' the reader and the connection first.
            Try
            ' Cleared only after a successful Open, so a failed connection leaves the old children
            ' visible.
            NodoPadre.Nodes.Clear()

            'Gruppi esplicitamente autorizzati all'assegnazione
            TestoComando = "select SIDTipoGruppoSupporto1"
            ' First query only tests for existence. A row whose group is GUID_NULLO produces the
            ' single node labelled with the TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            ' resource.
            TestoComando &= " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
            TestoComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            TestoComando &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            TestoComando &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
            TestoComando &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
            ' Sentinel GUIDs are concatenated into the SQL as quoted literals, while the
            ' caller-dependent values go through parameters.
            TestoComando &= "   and SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'"

            Sqlcmd = New SqlClient.SqlCommand(TestoComando, SqlConn)
            ' Values are bound as strings through ToString and are converted on the server for the
            ' comparison. Each SqlCommand has its own parameter collection, so the same four are
            ' added again for every command.
            Sqlcmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
            Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)

            Try
                MieReaderSql = Sqlcmd.ExecuteReader()

            Catch ex As Exception
                ErroreLettura = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreLettura Then
                With MieReaderSql
                    ' The row content is never read, so one matching row or several give the same
                    ' single node.
                    If .HasRows Then
                        MioNuovoNodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        ' Same node kind as the group nodes below; the catch-all differs only by
                        ' the GUID_NULLO group in its tag.
                        MioNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SiglaTipiProblema3Gruppi_Supporto_Autorizzati_Assegnamento_Tipi_Gruppo_Supporto_1)

                        ' IndexOfKey returns -1 when the key is missing from the image list.
                        MioNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        MioNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                        ' Tag is typed Object, so this member assignment is resolved at run time
                        ' on the TipoNodo instance.
                        MioNuovoNodo.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO
                    End If

                    ' Must close before the next ExecuteReader, because a connection allows only
                    ' one open reader at a time by default.
                    .Close()
                End With

                ' Select list order is column 0 for the group GUID, 1 for the description and 2
                ' for the function result, which the reads below take by index.
                TestoComando = "select distinct TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                TestoComando &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@SIDOrganizzazione,"
                TestoComando &= "         @SIDTipoProblema1,"
                TestoComando &= "         @SIDTipoProblema2,"
                ' The function gets GUID_NULLO in its fourth, sixth and seventh arguments and the
                ' row's group in its fifth.
                TestoComando &= "         '" & GUID_NULLO.ToString & "',"
                TestoComando &= "         TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                TestoComando &= "         '" & GUID_NULLO.ToString & "',"
                TestoComando &= "         '" & GUID_NULLO.ToString & "')"
                TestoComando &= " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                TestoComando &= " inner join TipiGruppoSupporto1"
                TestoComando &= "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                TestoComando &= " where TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = @SIDOrganizzazione"
                TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = @SIDTipoProblema1"
                TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = @SIDTipoProblema2"
                TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema3 = @SIDTipoProblema3"
                TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" & GUID_NULLO.ToString & "'"
                ' With the previous line, only the GUID_SISTEMA group passes the filter.
                TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"

                Sqlcmd = New SqlClient.SqlCommand(TestoComando, SqlConn)
                Sqlcmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)

                Try
                    MieReaderSql = Sqlcmd.ExecuteReader()

                Catch ex As Exception
                    ErroreLettura = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not ErroreLettura Then
                    With MieReaderSql
                        If .HasRows Then
                            ' Only the first row is read; any further distinct rows for the system
                            ' group are ignored.
                            .Read()

                            Contatore = 0
                            SIDTipoGruppoSupporto1 = .GetGuid(Contatore)
                            Contatore += 1

                            ' A description of "Helpdesk  " becomes "Helpdesk (X)", where X is the
                            ' text of the Predefinito resource.
                            DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Contatore)) & " (" & My.Resources.Predefinito & ")"
                            Contatore += 1

                            Predefinito = .GetBoolean(Contatore)

                            MioNuovoNodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                            MioNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SiglaTipiProblema3Gruppi_Supporto_Autorizzati_Assegnamento_Tipi_Gruppo_Supporto_1)
                            MioNuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                            ' False gives grey text, Strikeout and the forbidden icon. True keeps
                            ' the default colours and the normal icon.
                            If Not Predefinito Then
                                MioNuovoNodo.ForeColor = Drawing.Color.Gray
                                ' The tree view's current style is combined with Strikeout, so a
                                ' Bold tree font gives this node Bold plus Strikeout.
                                MioNuovoNodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)

                                MioNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                MioNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                            Else
                                MioNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                MioNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)


                            End If

                            ' Called before the Close below, while this reader is still open, and
                            ' handed the node just added.
                            CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(MioNuovoNodo)
                        End If

                        .Close()
                    End With

                    ' Same select as before but with both sentinel GUIDs excluded, so the three
                    ' queries never produce the same group twice.
                    TestoComando = "select distinct TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                    TestoComando &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@SIDOrganizzazione,"
                    TestoComando &= "         @SIDTipoProblema1,"
                    TestoComando &= "         @SIDTipoProblema2,"
                    TestoComando &= "         '" & GUID_NULLO.ToString & "',"
                    TestoComando &= "         TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                    TestoComando &= "         '" & GUID_NULLO.ToString & "',"
                    TestoComando &= "         '" & GUID_NULLO.ToString & "')"
                    TestoComando &= " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                    TestoComando &= " inner join TipiGruppoSupporto1"
                    TestoComando &= "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    TestoComando &= " where TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = @SIDOrganizzazione"
                    TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = @SIDTipoProblema2"
                    TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema3 = @SIDTipoProblema3"
                    TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" & GUID_NULLO.ToString & "'"
                    TestoComando &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                    ' Description order sets the order of these children. The catch-all and system
                    ' nodes were added earlier, so they come before them.
                    TestoComando &= " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

                    Sqlcmd = New SqlClient.SqlCommand(TestoComando, SqlConn)
                    Sqlcmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                    Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                    Sqlcmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)

                    Try
                        MieReaderSql = Sqlcmd.ExecuteReader()

                    Catch ex As Exception
                        ErroreLettura = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not ErroreLettura Then
                        With MieReaderSql
                            If .HasRows Then

                                ' One node per row, in description order.
                                Do While .Read
                                    ' Reset for each row so the reads start again from column 0.
                                    Contatore = 0
                                    SIDTipoGruppoSupporto1 = .GetGuid(Contatore)
                                    Contatore += 1

                                    ' No Predefinito suffix here, unlike the system group.
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Contatore))
                                    Contatore += 1

                                    Predefinito = .GetBoolean(Contatore)

                                    MioNuovoNodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                    MioNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SiglaTipiProblema3Gruppi_Supporto_Autorizzati_Assegnamento_Tipi_Gruppo_Supporto_1)
                                    MioNuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                                    ' Same styling rule as for the system group.
                                    If Not Predefinito Then
                                        MioNuovoNodo.ForeColor = Drawing.Color.Gray
                                        MioNuovoNodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)

                                        MioNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                        MioNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                    Else
                                        MioNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        MioNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                                    End If

                                    ' Called inside the loop while this reader is still open, once
                                    ' for each group node.
                                    CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(MioNuovoNodo)

                                Loop
                            End If

                            ' Closes the last reader on the normal path, before the Finally runs.
                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            ' Closes whichever reader was assigned last. On the normal path it is already closed,
            ' so this matters when an exception is thrown during a read.
            If MieReaderSql IsNot Nothing Then MieReaderSql.Close()
            ' Runs whenever the connection opened, whether loading finished, stopped on
            ' ErroreLettura or threw.
            SqlConn.Close()
            End Try
        End If
    End Sub

End Class

' Builds two levels of a TreeView branch that list the support group types authorized for
' assignment under the organization and the two problem-type keys held by the class. The first
' method clears the parent node and adds up to three kinds of children in a fixed order: an
' optional catch-all node, then the GUID_SISTEMA type marked as predefined, then the other
' level-one types sorted by description. For each real level-one node it adds, it calls the second
' method. The second method reads the level-one key from that node's Tag, repeats the same
' three-step pattern one level down, and passes each node it adds to
' CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto. Each method opens its
' own connection and shows any database error in a message box. An error flag stops the remaining
' queries, and entries whose authorization function returns false are drawn in gray strikeout with
' the forbidden icon.
Imports LanleRix.StoredProcedures
Imports LanleRix

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region "Gruppi di Supporto Autorizzati Assegnazione"

    ''' <summary>
    ''' Rebuilds the children of NodoPadre from the database, so SIDOrganizzazione, SIDTipoProblema1
    ''' and SIDTipoProblema2 must already be set. Suppose rows exist for GUID_NULLO, for
    ''' GUID_SISTEMA and for two other types described "Rete" and "Hardware". The resulting order is
    ''' the catch-all node, then the system type with the Predefinito suffix, then "Hardware", then
    ''' "Rete".
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)
        ' indice is the column ordinal and is reset for every row. It relies on each select list
        ' being ordered as key, description, then authorization function result, so reordering the
        ' columns breaks the Get calls.
        Dim indice As Integer = 0
        Dim cnLocale As SqlClient.SqlConnection
        Dim cmdLocale As SqlClient.SqlCommand
        Dim rdrLocale As SqlClient.SqlDataReader = Nothing
        ' Starts False by default and becomes True on the first failure. Every later step tests
        ' it, so one failed query skips all the remaining ones but leaves the nodes already added
        ' in place.
        Dim errore As Boolean
        Dim commandStringLocale As String = ""
        ' Only a default value; it is overwritten from each row read.
        Dim SIDTipoGruppoSupporto1 As Guid = ModuloFunzioni.GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim NodoTipoGruppoSupporto1 As TreeNode
        Dim AutorizzatoAssegnazione As Boolean = False

        ' This method uses a separate connection from the level-two method, which is called while
        ' this method's reader is still open.
        cnLocale = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' If Open fails, the message is shown and the method returns without touching NodoPadre,
        ' because the Clear call sits inside the errore = False branch.
        Try
            cnLocale.Open()
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If errore = False Then
            ' Exceptions raised while reading rows or building child nodes are not caught here.
            ' They propagate to the caller, but the Finally block still closes the reader and the
            ' connection first.
            Try
            ' tipi gruppo di lavoro per il gruppo di assegnazione predefinito dell'organizzazione
            NodoPadre.Nodes.Clear()

            ' The first query only tests whether any row exists with SIDTipoGruppoSupporto1 equal
            ' to GUID_NULLO. The column it returns is never read; only HasRows is used.
            commandStringLocale = "select SIDTipoGruppoSupporto1"
            commandStringLocale &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
            commandStringLocale &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            commandStringLocale &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            commandStringLocale &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            ' The GUID_NULLO row is shown as a single node labeled with the
            ' TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE resource.
            commandStringLocale &= "   and SIDTipoGruppoSupporto1 = '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
            ' Each Guid is concatenated through ToString, which yields the 36-character hyphenated
            ' form. SQL Server converts that form when comparing it with a uniqueidentifier
            ' column.
            cmdLocale = New SqlClient.SqlCommand(commandStringLocale, cnLocale)
            Try
                rdrLocale = cmdLocale.ExecuteReader()
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If errore = False Then
                With rdrLocale
                    ' Only one catch-all node is added, however many rows match. Because it is
                    ' added right after Clear, it is always the first child.
                    If .HasRows Then
                        NodoTipoGruppoSupporto1 = NodoPadre.Nodes.Add(My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        ' The catch-all node gets the same TipoNodo kind as the real level-one
                        ' nodes below. Code that handles the tree can tell it apart only by its
                        ' SIDTipoGruppoSupporto1 being GUID_NULLO.
                        NodoTipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1)
                        With NodoTipoGruppoSupporto1
                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            ' TreeNode.Tag is typed Object, so this assignment is late-bound and
                            ' resolved at run time against the TipoNodo instance. No level-two
                            ' load is started for the catch-all node, so it never gets children.
                            .Tag.SIDTipoGruppoSupporto1 = ModuloFunzioni.GUID_NULLO
                        End With
                    End If
                    ' The reader must be closed before the next ExecuteReader on cnLocale, because
                    ' a SqlConnection allows only one open reader unless multiple active result
                    ' sets are enabled.
                    .Close()
                End With
                ' The second query selects only the GUID_SISTEMA row, which places that type
                ' directly after the catch-all node and ahead of the sorted list. The inner join
                ' drops any row whose type has no matching TipiGruppoSupporto1 entry in the same
                ' organization.
                commandStringLocale = "select distinct TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                ' The third column comes from
                ' dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione. Its arguments are the
                ' organization, the two problem keys, GUID_NULLO, this row's level-one key, and
                ' GUID_NULLO twice. It is read with GetBoolean, so a NULL result would throw.
                commandStringLocale &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                commandStringLocale &= "         '" & SIDTipoProblema1.ToString & "',"
                commandStringLocale &= "         '" & SIDTipoProblema2.ToString & "',"
                commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                commandStringLocale &= "         TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "')"
                commandStringLocale &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                commandStringLocale &= " inner join TipiGruppoSupporto1"
                commandStringLocale &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                commandStringLocale &= " where TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                cmdLocale = New SqlClient.SqlCommand(commandStringLocale, cnLocale)
                Try
                    rdrLocale = cmdLocale.ExecuteReader()
                Catch ex As Exception
                    errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If errore = False Then
                    With rdrLocale
                        If .HasRows Then
                            While .Read
                                ' Resetting indice per row keeps the ordinals 0, 1 and 2 aligned
                                ' with the three select columns.
                                indice = 0
                                SIDTipoGruppoSupporto1 = .GetGuid(indice)
                                indice += 1
                                ' GetString throws if the description is NULL. The value is
                                ' trimmed and then suffixed, so "Help desk   " becomes "Help desk
                                ' (" plus the Predefinito resource text plus ")".
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(indice)) & " (" & My.Resources.Resources.Predefinito & ")"
                                indice += 1
                                ' The boolean decides only how the node is drawn. Unauthorized
                                ' entries are still added to the tree and still get their children
                                ' loaded.
                                AutorizzatoAssegnazione = .GetBoolean(indice)
                                ' Nodes.Add(String) returns the new TreeNode, which is then given
                                ' its Tag and its styling.
                                NodoTipoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                NodoTipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1)
                                ' This key is what the level-two method later reads back through
                                ' NodoPadre.Tag, so it must be set before the call below.
                                NodoTipoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                ' Unauthorized entries get gray text, a strikeout font and the
                                ' forbidden icon. Authorized ones keep the tree's default color
                                ' and font and get the normal icon.
                                If AutorizzatoAssegnazione = False Then
                                    NodoTipoGruppoSupporto1.ForeColor = Color.Gray
                                    ' The new Font copies the TreeView's font and ORs Strikeout
                                    ' into its existing style, so a Bold tree font becomes Bold
                                    ' plus Strikeout. The font applies to this node only.
                                    NodoTipoGruppoSupporto1.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or Drawing.FontStyle.Strikeout)
                                    With NodoTipoGruppoSupporto1
                                        ' IndexOfKey returns -1 if the key is not in the image
                                        ' list, and the node is then drawn without an image.
                                        .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                        .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                    End With
                                Else
                                    With NodoTipoGruppoSupporto1
                                        .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    End With
                                End If

                                ' Loads this node's level-two children while the current reader is
                                ' still open. This works because the callee opens its own
                                ' connection instead of reusing cnLocale.
                                CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(NodoTipoGruppoSupporto1)

                            End While
                        End If
                        ' Closed here so the third query can run a new reader on the same
                        ' connection.
                        .Close()
                    End With
                    ' tipi gruppo di lavoro ordinati
                    commandStringLocale = "select distinct TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                    ' The third query matches the second except that it excludes GUID_SISTEMA and
                    ' sorts by description. The remaining types therefore follow the predefined
                    ' one alphabetically and carry no suffix.
                    commandStringLocale &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                    commandStringLocale &= "         '" & SIDTipoProblema1.ToString & "',"
                    commandStringLocale &= "         '" & SIDTipoProblema2.ToString & "',"
                    commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                    commandStringLocale &= "         TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                    commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                    commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "')"
                    commandStringLocale &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                    commandStringLocale &= " inner join TipiGruppoSupporto1"
                    commandStringLocale &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    commandStringLocale &= " where TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                    ' DISTINCT combined with ORDER BY is valid here because the sort column
                    ' appears in the select list.
                    commandStringLocale &= " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"
                    cmdLocale = New SqlClient.SqlCommand(commandStringLocale, cnLocale)
                    Try
                        rdrLocale = cmdLocale.ExecuteReader()
                    Catch ex As Exception
                        errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                    ' Rows from this query are turned into nodes exactly as in the predefined
                    ' branch, including the authorization styling and the level-two load.
                    If errore = False Then
                        With rdrLocale
                            If .HasRows Then
                                While .Read
                                    indice = 0
                                    SIDTipoGruppoSupporto1 = .GetGuid(indice)
                                    indice += 1
                                    ' The description is only trimmed here; the Predefinito suffix
                                    ' is reserved for the GUID_SISTEMA entry.
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(indice))
                                    indice += 1
                                    AutorizzatoAssegnazione = .GetBoolean(indice)
                                    NodoTipoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                    NodoTipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1)
                                    NodoTipoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    If AutorizzatoAssegnazione = False Then
                                        NodoTipoGruppoSupporto1.ForeColor = Color.Gray
                                        NodoTipoGruppoSupporto1.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or Drawing.FontStyle.Strikeout)
                                        With NodoTipoGruppoSupporto1
                                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                        End With
                                    Else
                                        With NodoTipoGruppoSupporto1
                                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        End With
                                    End If
                                    ' Each sorted level-one node also gets its level-two children
                                    ' loaded, with its key taken from the Tag set just above.
                                    CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(NodoTipoGruppoSupporto1)
                                End While
                            End If
                            .Close()
                        End With

                    End If
                End If
            End If
            Finally
            ' Closing a SqlDataReader that is already closed has no effect. This line therefore
            ' matters only when an exception left a reader open mid-loop.
            If rdrLocale IsNot Nothing Then rdrLocale.Close()
            ' Closing the connection after the reader releases it whether the queries succeeded,
            ' failed or threw.
            cnLocale.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills one level-one node with its level-two support group types, using the same three-step
    ''' order as the first method. NodoPadre.Tag must expose SIDTipoGruppoSupporto1; the first
    ''' method sets it on every node it passes here.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)
        Dim indice As Integer = 0
        Dim cnLocale As SqlClient.SqlConnection
        Dim cmdLocale As SqlClient.SqlCommand
        Dim rdrLocale As SqlClient.SqlDataReader = Nothing
        Dim errore As Boolean
        Dim commandStringLocale As String = ""
        ' This conversion is late-bound on Tag. It throws if Tag is Nothing, lacks the member, or
        ' holds a value that is not a Guid.
        Dim SIDTipoGruppoSupporto1 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
        Dim SIDTipoGruppoSupporto2 As Guid = ModuloFunzioni.GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2 As String
        Dim NodoTipoGruppoSupporto2 As TreeNode
        Dim AutorizzatoAssegnazione As Boolean = False

        ' The caller's reader is still open on the caller's own connection, so this method needs a
        ' new one.
        cnLocale = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            cnLocale.Open()
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If errore = False Then
            Try
            ' tipi gruppo di lavoro per il gruppo di assegnazione predefinito dell'organizzazione
            NodoPadre.Nodes.Clear()

            ' Tests only for a row whose SIDTipoGruppoSupporto2 is GUID_NULLO under this level-one
            ' key. The node for it is labeled with the
            ' TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO resource.
            commandStringLocale = "select SIDTipoGruppoSupporto2"
            commandStringLocale &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
            commandStringLocale &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            commandStringLocale &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            commandStringLocale &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            ' Every query in this method is restricted to the parent's level-one key, so each call
            ' shows only that branch.
            commandStringLocale &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            commandStringLocale &= "   and SIDTipoGruppoSupporto2 = '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
            cmdLocale = New SqlClient.SqlCommand(commandStringLocale, cnLocale)
            Try
                rdrLocale = cmdLocale.ExecuteReader()
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If errore = False Then
                With rdrLocale
                    If .HasRows Then
                        NodoTipoGruppoSupporto2 = NodoPadre.Nodes.Add(My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        ' The catch-all uses the same node kind as the real level-two nodes below.
                        ' It is distinguished by its SIDTipoGruppoSupporto2 being GUID_NULLO.
                        NodoTipoGruppoSupporto2.Tag = New TipoNodo(TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO2_TipoProblema2TipoGruppoSupporto1)
                        With NodoTipoGruppoSupporto2
                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            ' Both keys are stored on the node so that the pair identifies the row
                            ' without walking up the tree.
                            .Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            .Tag.SIDTipoGruppoSupporto2 = ModuloFunzioni.GUID_NULLO
                        End With
                    End If
                    ' Must be closed before the next reader is opened on cnLocale.
                    .Close()
                End With

                ' Joins TipiGruppoSupporto2 on the organization and on both keys, so a level-two
                ' type with no description row in this organization is left out. Only the
                ' GUID_SISTEMA level-two row for the given level-one key is selected.
                commandStringLocale = "select distinct TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                commandStringLocale &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                commandStringLocale &= "         '" & SIDTipoProblema1.ToString & "',"
                commandStringLocale &= "         '" & SIDTipoProblema2.ToString & "',"
                commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                commandStringLocale &= "         TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                ' Unlike the level-one queries, the function receives both the level-one and the
                ' level-two key from the row, with GUID_NULLO in the fourth and seventh arguments.
                commandStringLocale &= "         TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "')"
                commandStringLocale &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                commandStringLocale &= " inner join TipiGruppoSupporto1"
                commandStringLocale &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                commandStringLocale &= " inner join TipiGruppoSupporto2"
                commandStringLocale &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                commandStringLocale &= " where TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                cmdLocale = New SqlClient.SqlCommand(commandStringLocale, cnLocale)
                Try
                    rdrLocale = cmdLocale.ExecuteReader()
                Catch ex As Exception
                    errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If errore = False Then
                    With rdrLocale
                        If .HasRows Then
                            While .Read
                                ' Ordinals 0, 1 and 2 map to the level-two key, the description
                                ' and the function result, in that order.
                                indice = 0
                                SIDTipoGruppoSupporto2 = .GetGuid(indice)
                                indice += 1
                                ' As in the first method, only the GUID_SISTEMA entry gets the
                                ' Predefinito suffix in parentheses after the trimmed description.
                                DescrizioneTipoGruppoSupporto2 = Trim(.GetString(indice)) & " (" & My.Resources.Resources.Predefinito & ")"
                                indice += 1
                                AutorizzatoAssegnazione = .GetBoolean(indice)
                                ' The new child node is added under the level-one node that was
                                ' passed in.
                                NodoTipoGruppoSupporto2 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                NodoTipoGruppoSupporto2.Tag = New TipoNodo(TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO2_TipoProblema2TipoGruppoSupporto1)
                                NodoTipoGruppoSupporto2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                ' Both keys are copied into the Tag so the next level can read
                                ' them from this node.
                                NodoTipoGruppoSupporto2.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                ' An unauthorized entry is drawn gray and struck through with the
                                ' level-two forbidden icon, but it is still added and still passed
                                ' on below.
                                If AutorizzatoAssegnazione = False Then
                                    NodoTipoGruppoSupporto2.ForeColor = Color.Gray
                                    NodoTipoGruppoSupporto2.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or Drawing.FontStyle.Strikeout)
                                    With NodoTipoGruppoSupporto2
                                        .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    End With
                                Else
                                    With NodoTipoGruppoSupporto2
                                        .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End With
                                End If

                                ' The node is handed on while this reader is still open, so the
                                ' callee must not reuse this method's connection.
                                CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(NodoTipoGruppoSupporto2)

                            End While
                        End If
                        ' Closed so the sorted query can run next on the same connection.
                        .Close()
                    End With

                    ' tipi gruppo di lavoro ordinati
                    commandStringLocale = "select distinct TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                    ' The same query as the predefined one, except that it excludes GUID_SISTEMA
                    ' and sorts by the level-two description.
                    commandStringLocale &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                    commandStringLocale &= "         '" & SIDTipoProblema1.ToString & "',"
                    commandStringLocale &= "         '" & SIDTipoProblema2.ToString & "',"
                    commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                    commandStringLocale &= "         TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                    commandStringLocale &= "         TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                    commandStringLocale &= "         '" & ModuloFunzioni.GUID_NULLO.ToString & "')"
                    commandStringLocale &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                    commandStringLocale &= " inner join TipiGruppoSupporto1"
                    commandStringLocale &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    commandStringLocale &= " inner join TipiGruppoSupporto2"
                    commandStringLocale &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    commandStringLocale &= " where TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                    commandStringLocale &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                    ' Sorting by description makes the non-system level-two types appear
                    ' alphabetically after the predefined one.
                    commandStringLocale &= " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"
                    cmdLocale = New SqlClient.SqlCommand(commandStringLocale, cnLocale)
                    Try
                        rdrLocale = cmdLocale.ExecuteReader()
                    Catch ex As Exception
                        errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                    If errore = False Then
                        With rdrLocale
                            If .HasRows Then
                                While .Read
                                    indice = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(indice)
                                    indice += 1
                                    ' No suffix here, matching the sorted branch of the first
                                    ' method.
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(indice))
                                    indice += 1
                                    ' The function result must be non-NULL bit data for GetBoolean
                                    ' to succeed.
                                    AutorizzatoAssegnazione = .GetBoolean(indice)
                                    NodoTipoGruppoSupporto2 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                    NodoTipoGruppoSupporto2.Tag = New TipoNodo(TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO2_TipoProblema2TipoGruppoSupporto1)
                                    NodoTipoGruppoSupporto2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoTipoGruppoSupporto2.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    If AutorizzatoAssegnazione = False Then
                                        NodoTipoGruppoSupporto2.ForeColor = Color.Gray
                                        NodoTipoGruppoSupporto2.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or Drawing.FontStyle.Strikeout)
                                        With NodoTipoGruppoSupporto2
                                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        End With
                                    Else
                                        With NodoTipoGruppoSupporto2
                                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        End With
                                    End If
                                    ' Every sorted level-two node is also passed on, including
                                    ' those shown as unauthorized.
                                    CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(NodoTipoGruppoSupporto2)

                                End While
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' This is reached whenever Open succeeded, even if a query failed or an exception was
            ' thrown while reading rows.
            If rdrLocale IsNot Nothing Then rdrLocale.Close()
            ' Closed after the reader, so every path that passed Open releases the connection.
            cnLocale.Close()
            End Try
        End If
    End Sub

#End Region 'Gruppi di Supporto Autorizzati Assegnazione

End Class

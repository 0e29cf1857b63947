' Rebuilds the children of a support-group approval tree node for the pair of support-group types
' stored on that node, and adds the root node of the assignment tree. Loading opens one SQL
' connection and runs three queries on it in a fixed order. The first adds an "all objects below
' this level" node, the second adds the system group marked as predefined, and the third adds the
' remaining groups sorted by description. Each node gets a TipoNodo tag holding the two type SIDs
' and the group SID, and a flag from a database function decides whether the node is drawn
' normally or grayed and struck out. Any failure shows a message box and skips every later step.
Imports System.Data.SqlClient
Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region "Caricamento Elementi Assegnazione/Approvazione"
    ''' <summary>
    ''' NodoPadre.Tag must be an object exposing SIDTipoGruppoSupporto1 and SIDTipoGruppoSupporto2,
    ''' because they are read through late binding. Other filters come from class members:
    ''' SIDOrganizzazione, SIDTipoProblema1 and SIDTipoProblema2.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(ByRef NodoPadre As TreeNode)
        'Creo i nodi gruppi Supporto dei Problemi Supporto Interno relativo all'Ambiente selezionato
        Dim j As Integer = 0

        Dim MyConnClienti As SqlConnection
        Dim MyCMD As SqlCommand
        Dim DR As SqlDataReader = Nothing

        Dim Errore As Boolean

        Dim MyQuery As String = ""

        ' Tag is typed Object, so these reads are resolved at run time and fail there if the tag
        ' lacks the members.
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim SIDTipoGruppoSupporto2 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto2
        ' Starts as the null GUID and is overwritten by each group row read below.
        Dim SIDGruppoSupporto As Guid = GUID_NULLO

        Dim DescrizioneGruppoSupporto As String
        Dim MyNode As TreeNode

        ' Receives the third column of each group row, the value returned by
        ' dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione.
        Dim Predefinito As Boolean = False

        ' The connection string is built from the NomeServer and NomeDatabase members, and the one
        ' connection is reused by all three queries.
        MyConnClienti = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            MyConnClienti.Open()

        Catch ex As Exception
            ' Errore gates every later step. Once it is set, the remaining queries are skipped,
            ' and nodes added before the failure stay in the tree.
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If Not (Errore) Then
            Try
            ' Clearing first makes a reload replace the children instead of duplicating them. If
            ' the first query then fails, the parent is left empty.
            NodoPadre.Nodes.Clear()

            MyQuery = "select SIDGruppoSupporto"
            MyQuery &= " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
            MyQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MyQuery &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            MyQuery &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            MyQuery &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            ' Only rows whose group SID is the null GUID match here. Such a row marks the pair of
            ' types itself as authorized, not a specific group.
            MyQuery &= "   and SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'"

            MyCMD = New SqlCommand(MyQuery, MyConnClienti)

            Try
                DR = MyCMD.ExecuteReader

            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not (Errore) Then
                With DR
                    ' Rows are only tested for existence, never read, so one catch-all node is
                    ' added however many rows match.
                    If .HasRows Then
                        'Aggiungo il nodo per la gestione di tutti gli oggetti al di sotto di questo livello
                        MyNode = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        MyNode.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                        MyNode.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        MyNode.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)

                        'Memorizzo i tipi gruppo di supporto 1 e 2
                        MyNode.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        MyNode.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                        ' The null GUID in the tag is what tells this catch-all node apart from
                        ' nodes for real groups, which carry their own SID.
                        MyNode.Tag.SIDGruppoSupporto = GUID_NULLO
                    End If

                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, because a SqlConnection allows only one open reader unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

                'Aggiungo il gruppo di supporto predefinito
                MyQuery = "select distinct TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                ' The third selected column is the function's result for this row's types and
                ' group. The function also receives the organization, both problem types and the
                ' null GUID. It is read back as a Boolean.
                MyQuery &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString & "',"
                MyQuery &= "        '" & SIDTipoProblema1.ToString & "',"
                MyQuery &= "        '" & SIDTipoProblema2.ToString & "',"
                MyQuery &= "        '" & GUID_NULLO.ToString & "',"
                MyQuery &= "        TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                MyQuery &= "        TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                MyQuery &= "        TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto)"
                MyQuery &= " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
                MyQuery &= " inner join TipiGruppoSupporto1"
                MyQuery &= "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                MyQuery &= " inner join TipiGruppoSupporto2"
                MyQuery &= "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                MyQuery &= " inner join GruppiSupporto"
                MyQuery &= "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                MyQuery &= " where TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                ' This restricts the query to the system group. The third query excludes that
                ' group, so it appears once, just after the catch-all node.
                MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

                MyCMD = New SqlCommand(MyQuery, MyConnClienti)

                Try
                    DR = MyCMD.ExecuteReader

                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If Not (Errore) Then
                    With DR
                        If .HasRows Then
                            'Trovato un gruppo di supporto
                            .Read()
                            ' j walks the columns in select-list order: 0 is the group SID, 1 is
                            ' the description and 2 is the function flag. Reordering the select
                            ' list requires changing these reads to match.
                            j = 0
                            SIDGruppoSupporto = .GetGuid(j)
                            j += 1
                            ' The description is trimmed and given the localized "Predefinito"
                            ' text in brackets. For example, "Rete   " becomes "Rete (" &
                            ' My.Resources.Predefinito & ")".
                            DescrizioneGruppoSupporto = Trim(.GetString(j)) & " (" & My.Resources.Predefinito & ")"
                            j += 1
                            Predefinito = .GetBoolean(j)
                            MyNode = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                            MyNode.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)

                            'Memorizzo i tipi gruppo di supporto 1 e 2 e il gruppo di supporto con i rispettivi valori di SID
                            MyNode.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            MyNode.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            MyNode.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                            ' A False flag draws the node gray with strikeout text and the
                            ' forbidden-group icon. A True flag gets the normal group icon and
                            ' default colors.
                            If Not (Predefinito) Then
                                MyNode.ForeColor = Drawing.Color.Gray
                                ' This Font constructor keeps the tree view's family and size, and
                                ' the Or adds the Strikeout bit to whatever style the tree view
                                ' font already has.
                                MyNode.NodeFont = New System.Drawing.Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                MyNode.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                MyNode.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                            Else
                                MyNode.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                MyNode.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            End If
                        End If

                        .Close()
                    End With

                    'Aggiungo gli altri gruppi di supporto
                    MyQuery = "select distinct TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    MyQuery &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString & "',"
                    MyQuery &= "        '" & SIDTipoProblema1.ToString & "',"
                    MyQuery &= "        '" & SIDTipoProblema2.ToString & "',"
                    MyQuery &= "        '" & GUID_NULLO.ToString & "',"
                    MyQuery &= "        TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                    MyQuery &= "        TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                    MyQuery &= "        TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto)"
                    MyQuery &= " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
                    MyQuery &= " inner join TipiGruppoSupporto1"
                    MyQuery &= "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    MyQuery &= " inner join TipiGruppoSupporto2"
                    MyQuery &= "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    MyQuery &= " inner join GruppiSupporto"
                    MyQuery &= "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    MyQuery &= " where TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                    MyQuery &= "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    ' Sorting by description makes these nodes append alphabetically after the
                    ' catch-all and system nodes.
                    MyQuery &= " order by GruppiSupporto.DescrizioneGruppoSupporto"

                    MyCMD = New SqlCommand(MyQuery, MyConnClienti)

                    Try
                        DR = MyCMD.ExecuteReader

                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End Try

                    If Not (Errore) Then
                        With DR
                            If .HasRows Then
                                ' Each row adds one node, tagged and styled exactly like the
                                ' system group node but without the "Predefinito" suffix.
                                While .Read
                                    'Trovato un gruppo di supporto
                                    j = 0
                                    SIDGruppoSupporto = .GetGuid(j)
                                    j += 1
                                    DescrizioneGruppoSupporto = Trim(.GetString(j))
                                    j += 1
                                    Predefinito = .GetBoolean(j)
                                    ' Descriptions are not checked for duplicates, so two groups
                                    ' with the same name produce two sibling nodes told apart only
                                    ' by their tag SIDs.
                                    MyNode = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                    MyNode.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)

                                    'Memorizzo i tipi gruppo di supporto 1 e 2 e il gruppo di supporto con i rispettivi valori di SID
                                    MyNode.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    MyNode.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    MyNode.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                    If Not (Predefinito) Then
                                        MyNode.ForeColor = Drawing.Color.Gray
                                        MyNode.NodeFont = New System.Drawing.Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                        MyNode.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        MyNode.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Else
                                        MyNode.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        MyNode.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End While
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            ' The Finally runs even if an exception escapes the node-building code, so the last
            ' reader and the connection are closed. It is reached only when the connection opened,
            ' since this Try sits inside the check on Errore.
            If DR IsNot Nothing Then DR.Close()
            MyConnClienti.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds a "Radice" node to the assignment tree, tags it as the root of the assignment groups,
    ''' and loads its first level. The tree is not cleared here, so each call adds another root
    ''' node.
    ''' </summary>
    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
        'Aggiungo il nodo radice
        Dim NodoRadice As TreeNode = TreeViewGruppiSupportoAutorizzatiAssegnazione.Nodes.Add(My.Resources.Radice)
        ' The tag's node type tells later code which kind of node this is. It is set before the
        ' children are loaded beneath it.
        NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGruppiSupportoAutorizzatiAssegnazione)
        NodoRadice.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
        NodoRadice.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)

        ' Children are loaded before Expand, so the root opens already populated with the type-1
        ' support-group nodes.
        CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(NodoRadice)
        NodoRadice.Expand()
    End Sub
#End Region
End Class

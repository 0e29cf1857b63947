' Fills the support-group level of two tree views from SQL Server: the closure tree under a node
' that holds a pair of support-group types, and the root of the approval tree. The loader opens
' one connection and runs three queries on it in a fixed order, adding child nodes in that order.
' The shared Errore flag stops every later step once a connection or query fails. Each node's Tag
' is a TipoNodo carrying the keys of the pair and of the group, so later handlers can read them
' back. Style and icon show whether the database function returns true for that group.
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuloFunzioni

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Rebuilds NodoPadre's children in three steps. First, a wildcard node appears if a GUID_NULLO
    ''' row exists. Second comes the GUID_SISTEMA group with a Predefinito suffix. Third come all
    ''' other groups, sorted by description. Example: rows for GUID_NULLO, GUID_SISTEMA, "Beta" and
    ''' "Alpha" give four children: the wildcard node, "&lt;system description&gt; (Predefinito)",
    ''' "Alpha", then "Beta". Each group node is greyed and struck out when the function returns
    ''' false.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraGruppiSupporto(ByRef NodoPadre As TreeNode)
        ' Column cursor, reset to 0 for each row and stepped 0→1→2 to match the select order:
        ' group key, description, function result.
        Dim Indice As Integer = 0
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        ' Starts as Nothing so the Finally block can tell whether any reader was ever opened.
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        ' Set once on the first failure and never reset, so each later step checks it and is
        ' skipped.
        Dim Errore As Boolean
        Dim Criterio As String = ""
        ' Late-bound reads: the parent's Tag must expose both members, or a runtime error is
        ' raised before any database work.
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim SIDTipoGruppoSupporto2 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto2
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim NomeGruppoSupporto As String
        ' Holds the third column of the current row and is reassigned on every row read.
        Dim Predefinito As Boolean
        Dim Nodo As TreeNode

        Predefinito = False

        ' One connection serves all three queries, so they must run one after another, each reader
        ' closed before the next opens.
        Connessione = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited,
                                                                                       NomeDatabase_inherited))
        ' A failed Open only shows the message. The method then does nothing, and the parent's
        ' existing children are left untouched.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            ' The children are cleared only after the connection is open. A later query failure
            ' therefore leaves the parent with just the nodes added before it.
            Try
            ' preparazione del datareader 
            NodoPadre.Nodes.Clear()
            ' Step 0 only tests whether a wildcard row (SIDGruppoSupporto = GUID_NULLO) exists for
            ' this pair. It filters by SIDTipoProblema1 alone, and only HasRows is used.
            Criterio = "select SIDGruppoSupporto"
            Criterio &= " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
            ' Guid.ToString yields the hyphenated form inside quotes, which SQL Server converts
            ' when comparing with the key columns.
            Criterio &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Criterio &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
            Criterio &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            Criterio &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            Criterio &= "   and SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'"

            Comando = New SqlClient.SqlCommand(Criterio, Connessione)
            Try
                DataReader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    If .HasRows Then
                        ' At most one wildcard node is added, however many matching rows exist.
                        Nodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProblemaTipoGruppoSupportoAutorizzatoGruppoSupportoAutorizzato)
                        Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                        Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                        ' The wildcard node carries GUID_NULLO as its group, which sets it apart
                        ' from the real group nodes added below.
                        Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                        Nodo.Tag.SIDGruppoSupporto = GUID_NULLO
                    End If
                    ' The reader must be closed here. A second ExecuteReader on the same
                    ' connection fails while a reader is open, unless the connection string
                    ' enables multiple active result sets.
                    .Close()
                End With

                ' Popolazione dell'albero 1 di 3 ...
                ' preparazione del datareader
                Criterio = "select distinct TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                ' The third column comes from dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura.
                ' It receives the organisation, both problem types and GUID_NULLO, then the row's
                ' own three keys. Its result is read with GetBoolean, so it must come back as a
                ' non-null bit.
                Criterio &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                Criterio &= "        '" & SIDTipoProblema1_inherited.ToString & "',"
                Criterio &= "        '" & SIDTipoProblema2_inherited.ToString & "',"
                Criterio &= "        '" & GUID_NULLO.ToString & "',"
                Criterio &= "        TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                Criterio &= "        TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                Criterio &= "        TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto)"
                Criterio &= " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
                ' The inner joins keep only groups whose type 1, type 2 and group records exist
                ' for the same organisation. A closure row with a missing record produces no node.
                Criterio &= " inner join TipiGruppoSupporto1"
                Criterio &= "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Criterio &= " inner join TipiGruppoSupporto2"
                Criterio &= "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Criterio &= " inner join GruppiSupporto"
                Criterio &= "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                Criterio &= " where TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                ' Together with the next condition, this selects only the GUID_SISTEMA row, so the
                ' block below expects at most one result.
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

                Comando = New SqlClient.SqlCommand(Criterio, Connessione)
                Try
                    DataReader = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not Errore Then
                    With DataReader
                        If .HasRows Then
                            ' Only the first row is read. Any further row for the system group
                            ' would be ignored.
                            .Read()
                            Indice = 0
                            SIDGruppoSupporto = .GetGuid(Indice)
                            Indice += 1
                            ' The Predefinito suffix marks the system group. Trim removes padding
                            ' the column may carry.
                            NomeGruppoSupporto = Trim(.GetString(Indice)) & " (" & My.Resources.Predefinito & ")"
                            Indice += 1
                            ' A NULL function result would make GetBoolean throw. The exception
                            ' leaves the method after the Finally block closes the reader and
                            ' connection.
                            Predefinito = .GetBoolean(Indice)
                            Nodo = NodoPadre.Nodes.Add(NomeGruppoSupporto)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProblemaTipoGruppoSupportoAutorizzatoGruppoSupportoAutorizzato)
                            Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            ' False shows the group as not authorised: grey text, strikeout and
                            ' the forbidden icon. True keeps the default look with the normal
                            ' group icon.
                            If Not Predefinito Then
                                Nodo.ForeColor = Drawing.Color.Gray
                                ' The new font keeps the tree's family and size and adds Strikeout
                                ' to whatever style the tree already uses.
                                Nodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                                Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                            Else
                                Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                            End If
                        End If
                        .Close()
                    End With

                    ' 2 DI 3 ...

                    ' preparazione del datareader
                    Criterio = "select distinct TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    ' Same columns and function call as step 1, so the column indexes read below
                    ' stay the same.
                    Criterio &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                    Criterio &= "        '" & SIDTipoProblema1_inherited.ToString & "',"
                    Criterio &= "        '" & SIDTipoProblema2_inherited.ToString & "',"
                    Criterio &= "        '" & GUID_NULLO.ToString & "',"
                    Criterio &= "        TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                    Criterio &= "        TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                    Criterio &= "        TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto)"
                    Criterio &= " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
                    Criterio &= " inner join TipiGruppoSupporto1"
                    Criterio &= "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Criterio &= " inner join TipiGruppoSupporto2"
                    Criterio &= "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Criterio &= " inner join GruppiSupporto"
                    Criterio &= "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    Criterio &= " where TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                    ' Excluding both GUID_NULLO and GUID_SISTEMA keeps the wildcard and system
                    ' rows, already handled above, from appearing twice.
                    Criterio &= "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    ' Sorting in SQL sets the node order, because nodes are appended in the order
                    ' the rows are read.
                    Criterio &= " order by GruppiSupporto.DescrizioneGruppoSupporto"

                    Comando = New SqlClient.SqlCommand(Criterio, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not Errore Then
                        With DataReader
                            If .HasRows Then
                                ' Each row adds one node. The Tag repeats the parent's type pair
                                ' and stores this row's group key.
                                While .Read()
                                    Indice = 0
                                    SIDGruppoSupporto = .GetGuid(Indice)
                                    Indice += 1
                                    ' No suffix here, unlike the system group.
                                    NomeGruppoSupporto = Trim(.GetString(Indice))
                                    Indice += 1
                                    Predefinito = .GetBoolean(Indice)
                                    Nodo = NodoPadre.Nodes.Add(NomeGruppoSupporto)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProblemaTipoGruppoSupportoAutorizzatoGruppoSupportoAutorizzato)
                                    Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    If Not Predefinito Then
                                        Nodo.ForeColor = Drawing.Color.Gray
                                        Nodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                                        Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Else
                                        Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                        Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End While
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            ' Runs on success, on failure and on an uncaught exception. The reader is closed
            ' again, a no-op if it is already closed, and the connection is always released.
            ' Exceptions are not caught, so they still reach the caller.
            If DataReader IsNot Nothing Then DataReader.Close()
            Connessione.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Starts the approval tree. It adds a root node and then delegates the first level to the
    ''' loader for support-group type 1. Nothing clears the tree first, so each call appends another
    ''' root.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazione_NodoRadice()
        Dim Nodo As TreeNode

        Nodo = TreeViewGruppiSupportoAutorizzatiApprovazione.Nodes.Add(My.Resources.Radice)
        ' The root's Tag kind tells it apart from the closure-tree nodes. It carries no group keys
        ' at this point.
        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio)
        ' IndexOfKey returns -1 when the key is not in the dynamic image list.
        Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
        Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
        ' ora popolo l'albero, step by step ...
        CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(Nodo)
        Nodo.Expand()
    End Sub

End Class

' Fills a tree node with the support groups authorized to approve the current third-level problem
' type, using one SQL Server connection for three queries in a row. The two support-group type
' keys come from the parent node's tag, and the organization and the three problem-type keys come
' from members of the class. The first query only checks for a row keyed by GUID_NULLO and, if one
' exists, adds a catch-all node. The second adds the rows keyed by GUID_SISTEMA with a
' "predefined" suffix, and the third adds every other group sorted by description. Each child's
' tag carries the group-type keys and the group key, and any group whose flag column is false is
' drawn gray, struck out and with a different icon.
#Region " Imports "

Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

#End Region 'Imports

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region " Metodi "
#Region " CaricaTipiProblema"

    ''' <summary>
    ''' Replaces the children of NodoPadre in place. NodoPadre.Tag is read through late binding, so
    ''' it must expose SIDTipoGruppoSupporto1 and SIDTipoGruppoSupporto2 as values convertible to
    ''' Guid, or the call fails before any connection is created.
    ''' </summary>
    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(ByRef NodoPadre As TreeNode)

        ' Column index into the current reader row. It is reset to 0 for each row so that 0, 1 and
        ' 2 follow the select list: group key, description, flag.
        Dim Pos As Integer = 0
        Dim MySqlConnection As SqlConnection
        Dim MySqlCommand As SqlCommand
        Dim MySqlDataReader As SqlDataReader = Nothing
        ' Starts False and becomes True at the first failed open or query. Every later step checks
        ' it first, so all steps after a failure are skipped rather than retried.
        Dim MyErrore As Boolean
        Dim Sql As String = ""

        Dim SIDTipoGruppoSupporto1 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
        Dim SIDTipoGruppoSupporto2 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, Guid)
        ' Holds the group key of the row being read; the initial GUID_NULLO value is overwritten
        ' before each use.
        Dim SIDGruppoSupporto As Guid = GUID_NULLO

        Dim DescrizioneGruppoSupporto As String
        Dim NodoFiglio As TreeNode
        ' Receives the third column, which is the value that
        ' dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione returns for the row. GetBoolean
        ' expects that value to be a bit.
        Dim PredefinitoSoloCreazioneProblema As Boolean = False

        ' The connection is built from NomeServer and NomeDatabase and is shared by all three
        ' commands below.
        MySqlConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        ' If opening fails, the error is shown and the whole load is skipped. The existing
        ' children of NodoPadre stay untouched, because they are cleared only inside the next
        ' block.
        Try
            MySqlConnection.Open()

        Catch Ex As Exception
            MyErrore = True
            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If MyErrore = False Then
            ' The children are cleared before the first query runs. A failed query therefore
            ' leaves NodoPadre empty, or holding only the nodes added by the queries that
            ' succeeded before it.
            Try

            'rimuove tutte le opzioni presenti nella treeview
            NodoPadre.Nodes.Clear()

            'opzioni del nodo di primo livello
            Sql = "select SIDGruppoSupporto"
            ' Existence test for the catch-all entry: a row whose SIDGruppoSupporto equals
            ' GUID_NULLO stands for every group below this level. Only HasRows is read, never the
            ' column values, and there is no join, so this row needs no matching GruppiSupporto
            ' record.
            Sql &= " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
            Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Sql &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Sql &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Sql &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
            Sql &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            Sql &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            Sql &= "   and SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'"

            MySqlCommand = New SqlCommand(Sql, MySqlConnection)

            Try
                MySqlDataReader = MySqlCommand.ExecuteReader()

            Catch Ex As Exception
                MyErrore = True
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If MyErrore = False Then

                With MySqlDataReader

                    ' The catch-all node is added at most once, however many rows match. It is
                    ' always the first child, because Nodes.Add appends after the Clear above.
                    If .HasRows = True Then
                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneTipoProblema)
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                        ' GUID_NULLO in the tag marks this node as the catch-all entry rather than
                        ' a specific group.
                        NodoFiglio.Tag.SIDGruppoSupporto = GUID_NULLO

                    End If

                    ' The reader is closed before the next command runs on the same connection,
                    ' because a SqlConnection normally allows only one open reader at a time.
                    .Close()

                End With

                'caricamento delle opzioni predefinite
                Sql = "select distinct TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                ' The third column is a database function evaluated for each row. It receives the
                ' organization, the first two problem-type keys, GUID_NULLO in fourth position,
                ' and the row's own group-type and group keys. Its result drives the gray,
                ' struck-out style below.
                Sql &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString & "',"
                Sql &= "        '" & SIDTipoProblema1.ToString & "',"
                Sql &= "        '" & SIDTipoProblema2.ToString & "',"
                Sql &= "        '" & GUID_NULLO.ToString & "',"
                Sql &= "        TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                Sql &= "        TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                Sql &= "        TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto)"
                Sql &= " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                ' The inner joins keep only rows whose group-type keys exist in
                ' TipiGruppoSupporto1 and TipiGruppoSupporto2 and whose group exists in
                ' GruppiSupporto, which also supplies the description.
                Sql &= " inner join TipiGruppoSupporto1"
                Sql &= "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Sql &= " inner join TipiGruppoSupporto2"
                Sql &= "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Sql &= " inner join GruppiSupporto"
                Sql &= "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                Sql &= " where TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                ' Together with the line above, this selects only rows keyed by GUID_SISTEMA, the
                ' entry shown as predefined. Distinct collapses repeated combinations of group,
                ' description and flag.
                Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

                MySqlCommand = New SqlCommand(Sql, MySqlConnection)

                Try
                    ' If this query fails, the catch-all node added above stays in place and the
                    ' third query is skipped.
                    MySqlDataReader = MySqlCommand.ExecuteReader()

                Catch Ex As Exception
                    MyErrore = True
                    MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If MyErrore = False Then

                    With MySqlDataReader

                        If .HasRows = True Then

                            ' Each row adds one child after the catch-all node. The rows come in
                            ' whatever order the server returns, since this query has no order by.
                            While .Read = True

                                Pos = 0

                                ' GetGuid requires the group column to hold a non-null
                                ' uniqueidentifier for every row.
                                SIDGruppoSupporto = .GetGuid(Pos)
                                Pos += 1

                                ' Example: a description stored as ' Rete ' becomes 'Rete (' plus
                                ' the Predefinito resource plus ')'. GetString throws if the
                                ' description is NULL.
                                DescrizioneGruppoSupporto = Trim(.GetString(Pos)) & " (" & My.Resources.Predefinito & ")"
                                Pos += 1

                                PredefinitoSoloCreazioneProblema = .GetBoolean(Pos)

                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)

                                ' The tag is created as a TipoNodo of kind
                                ' GruppoSupportoAutorizzatoApprovazioneTipoProblema, and its keys
                                ' are then set through late binding, the same way NodoPadre.Tag is
                                ' read above.
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneTipoProblema)
                                NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                'se non è predefinito per la "Creazione Problema"
                                'allora disattiva il nodo
                                If PredefinitoSoloCreazioneProblema = False Then
                                    NodoFiglio.ForeColor = Drawing.Color.Gray
                                    ' The new font copies the tree view's font and adds Strikeout
                                    ' to its existing style flags, so a bold tree font becomes
                                    ' bold and struck out, while a regular one becomes only struck
                                    ' out.
                                    NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, _
                                                    TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or Drawing.FontStyle.Strikeout)

                                    ' The disabled icon is used for both the normal and the
                                    ' selected image, so the node keeps it when selected.
                                    ' IndexOfKey returns -1 if the key is not in the image list.
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                Else
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                End If

                            End While

                        End If

                        ' Closing here frees the connection for the third command.
                        .Close()

                    End With

                    'caricamento delle opzioni facoltative
                    Sql = "select distinct TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    Sql &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString & "',"
                    Sql &= "        '" & SIDTipoProblema1.ToString & "',"
                    Sql &= "        '" & SIDTipoProblema2.ToString & "',"
                    Sql &= "        '" & GUID_NULLO.ToString & "',"
                    Sql &= "        TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                    Sql &= "        TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                    Sql &= "        TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto)"
                    Sql &= " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                    Sql &= " inner join TipiGruppoSupporto1"
                    Sql &= "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Sql &= " inner join TipiGruppoSupporto2"
                    Sql &= "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Sql &= " inner join GruppiSupporto"
                    Sql &= "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    Sql &= " where TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                    ' Excluding both GUID_NULLO and GUID_SISTEMA leaves only the ordinary groups.
                    ' They are listed after the catch-all and predefined nodes, sorted by
                    ' description.
                    Sql &= "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    Sql &= " order by GruppiSupporto.DescrizioneGruppoSupporto"

                    MySqlCommand = New SqlCommand(Sql, MySqlConnection)

                    Try
                        ' A failure here shows the error but keeps the catch-all and predefined
                        ' nodes already added.
                        MySqlDataReader = MySqlCommand.ExecuteReader()

                    Catch Ex As Exception
                        MyErrore = True
                        MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If MyErrore = False Then

                        With MySqlDataReader

                            If .HasRows = True Then

                                While .Read = True

                                    Pos = 0

                                    SIDGruppoSupporto = .GetGuid(Pos)
                                    Pos += 1

                                    ' Unlike the predefined entry, the description here is only
                                    ' trimmed and gets no suffix, so ' Rete ' becomes 'Rete'.
                                    DescrizioneGruppoSupporto = Trim(.GetString(Pos))
                                    Pos += 1

                                    PredefinitoSoloCreazioneProblema = .GetBoolean(Pos)

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneTipoProblema)
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                    'se non è predefinito per la "Creazione Problema"
                                    'allora disattiva il nodo
                                    If PredefinitoSoloCreazioneProblema = False Then
                                        ' Same styling rule as for the predefined entry: a false
                                        ' flag gives gray, struck-out text and the disabled icon,
                                        ' while a true flag gives the normal group icon.
                                        NodoFiglio.ForeColor = Drawing.Color.Gray
                                        NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, _
                                                        TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or Drawing.FontStyle.Strikeout)

                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Else
                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    End If

                                End While

                            End If

                            ' This is the last reader; the Finally block below closes it once more
                            ' and then closes the connection.
                            .Close()

                        End With

                    End If

                End If

            End If

            Finally
            ' The connection is closed whenever it opened, even after a failed query. Exceptions
            ' raised while reading rows are not caught here and reach the caller after this line
            ' runs.
            If MySqlDataReader IsNot Nothing Then MySqlDataReader.Close()
            MySqlConnection.Close()
            End Try

        End If

    End Sub

#End Region 'CaricaTipiProblema
#End Region 'Metodi

End Class 'ControlloTipoProblemaSupportoInterno350

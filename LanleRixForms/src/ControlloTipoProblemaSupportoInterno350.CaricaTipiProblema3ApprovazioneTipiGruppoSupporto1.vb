' Fills a tree node with the level-1 support group types that are authorized to approve one
' third-level problem type, identified by the inherited organization and problem-type IDs. It runs
' three queries in turn on one SQL Server connection. The first only checks for a GUID_NULLO row
' and adds a generic "all authorized for the parent" node. The second adds the GUID_SISTEMA group
' as a default entry, and the third adds every other group. Each real group node is styled from an
' approval flag returned by a database function, then passed to the level-2 loader, so the tree is
' built depth-first.
Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods
Imports System.Text
Imports System.Convert
Imports LanleRix.Comunicazione.Client
Imports LanleRix.Comunicazione

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "Treeview Gruppi Supporto Autorizzati Approvazione"

    ''' <summary>
    ''' Replaces the children of NodoPadre. On a full run they come in this order: the optional
    ''' all-elements node, the default group, then the remaining groups sorted by description. Each
    ''' node's Tag is a TipoNodo holding the group ID.
    ''' </summary>
    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)

        Dim indice As Integer = 0
        Dim ConnessioneDB As SqlConnection
        Dim ConnectionString As String = LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited)
        Dim Query As String = ""
        Dim Comando As SqlCommand
        Dim GestoreLettura As SqlDataReader = Nothing
        ' Starts as False by default. Any catch below sets it, and the check after each step ends
        ' the load.
        Dim ErroreGenerico As Boolean
        Dim Errore As Exception

        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim SistemaTipoGruppoSupporto1 As Boolean = False
        Dim Nodo As TreeNode

        ConnessioneDB = New SqlConnection(ConnectionString)
        Try
            ConnessioneDB.Open()
        Catch Errore
            ErroreGenerico = True
            MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
        End Try
        ' The connection is opened before Nodes.Clear, so a failed open leaves the existing
        ' children of NodoPadre untouched.
        If ErroreGenerico = True Then Exit Sub


        ' This outer Try exists only for its Finally. The early Exit Sub statements inside it
        ' still run Finally, so the connection is closed on every path.
        Try
        NodoPadre.Nodes.Clear()

        Query = "select SIDTipoGruppoSupporto1"
        Query += " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
        Query += " where SIDOrganizzazione = @SIDOrganizzazione"
        Query += "   and SIDTipoProblema1 = @SIDTipoProblema1"
        Query += "   and SIDTipoProblema2 = @SIDTipoProblema2"
        Query += "   and SIDTipoProblema3 = @SIDTipoProblema3"
        ' The first query only tests whether a row stores GUID_NULLO as the group ID for this
        ' problem type. No column is read from it.
        Query += "   and SIDTipoGruppoSupporto1 = @GuidNullo"
        Comando = New SqlCommand(Query, ConnessioneDB)
        ' GUIDs are passed as strings, and SQL Server converts them when they are compared with
        ' the GUID columns.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited.ToString)
        Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
        Try
            GestoreLettura = Comando.ExecuteReader
        Catch Errore
            ErroreGenerico = True
            MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
        End Try
        If ErroreGenerico = True Then Exit Sub

        With GestoreLettura
            ' Only the existence of a row matters here. The generic node gets no children, because
            ' no level-2 load is called for it.
            If .HasRows = True Then
                Nodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio)
                Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                ' Tag is declared as Object, so this assignment is late-bound onto the TipoNodo
                ' that was just stored.
                Nodo.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO
            End If

            ' The reader must be closed before the next ExecuteReader on the same connection,
            ' because SqlConnection allows one open reader unless multiple active result sets are
            ' enabled.
            .Close()
        End With

        ' The third column is the approval flag computed by the database function. Its arguments
        ' are problem types 1 and 2, GUID_NULLO in the next slot, the row's group ID, and
        ' GUID_NULLO twice.
        Query = "select distinct TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
        Query += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
        Query += "         @SIDTipoProblema1,"
        Query += "         @SIDTipoProblema2,"
        Query += "         @GuidNullo,"
        Query += "         TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
        Query += "         @GuidNullo,"
        Query += "         @GuidNullo)"
        Query += " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
        Query += " inner join TipiGruppoSupporto1"
        Query += "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
        Query += " where TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidNullo"
        ' Together with the line above, this keeps only the GUID_SISTEMA group, so at most one
        ' default node is expected.
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @GuidSistema"

        Comando = New SqlCommand(Query, ConnessioneDB)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited.ToString)
        Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
        Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
        Try
            GestoreLettura = Comando.ExecuteReader
        Catch Errore
            ErroreGenerico = True
            MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
        End Try
        If ErroreGenerico = True Then Exit Sub

        With GestoreLettura
            If .HasRows = True Then
                ' Only the first row is read, even if the query returns more than one.
                .Read()
                ' Column indexes follow the select list: 0 is the group ID, 1 is the description,
                ' and 2 is the function result.
                indice = 0
                SIDTipoGruppoSupporto1 = .GetGuid(indice)
                indice += 1
                ' For example, a description of "Helpdesk   " and a resource text of "Default"
                ' produce the node text "Helpdesk (Default)".
                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(indice)) & " (" & My.Resources.Predefinito & ")"
                indice += 1
                ' A NULL result from the function would make GetBoolean throw. That exception
                ' leaves the method after Finally closes the connection.
                SistemaTipoGruppoSupporto1 = .GetBoolean(indice)

                Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio)
                Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                ' A False flag marks the group as not authorized. The node turns gray and gets the
                ' forbidden icon. It also gets a font that adds Strikeout to the tree view's
                ' existing style, so bold or italic stays.
                If SistemaTipoGruppoSupporto1 = False Then
                    Nodo.ForeColor = Color.Gray
                    Nodo.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font, Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                    Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                Else
                    Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                    Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                End If

                ' Loads the level-2 groups under this node while this reader is still open.
                CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(Nodo)
            End If

            .Close()
        End With

        ' The third query is the same as the second, except that it excludes both GUID_NULLO and
        ' GUID_SISTEMA. It returns every ordinary authorized group.
        Query = "select distinct TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
        Query += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
        Query += "         @SIDTipoProblema1,"
        Query += "         @SIDTipoProblema2,"
        Query += "         @GuidNullo,"
        Query += "         TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
        Query += "         @GuidNullo,"
        Query += "         @GuidNullo)"
        Query += " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
        Query += " inner join TipiGruppoSupporto1"
        Query += "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
        Query += " where TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidNullo"
        Query += "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidSistema"
        ' Sorting by description puts the ordinary groups alphabetically after the default node.
        Query += " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

        Comando = New SqlCommand(Query, ConnessioneDB)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited.ToString)
        Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
        Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
        Try
            GestoreLettura = Comando.ExecuteReader
        Catch Errore
            ErroreGenerico = True
            MsgBox(Errore.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
        End Try
        If ErroreGenerico = True Then Exit Sub

        With GestoreLettura
            If .HasRows = True Then
                ' Every returned row becomes a node, styled with the same rules as the default
                ' group.
                Do While .Read
                    indice = 0
                    SIDTipoGruppoSupporto1 = .GetGuid(indice)
                    indice += 1
                    ' Unlike the default entry, no suffix is appended, so these nodes show the
                    ' trimmed description only.
                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(indice))
                    indice += 1
                    SistemaTipoGruppoSupporto1 = .GetBoolean(indice)

                    Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio)
                    Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                    If SistemaTipoGruppoSupporto1 = False Then
                        Nodo.ForeColor = Color.Gray
                        Nodo.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font, Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                        Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                        Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    Else
                        Nodo.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        Nodo.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                    End If

                    ' Each group's level-2 children are loaded before the next row is read, which
                    ' gives a depth-first build.
                    CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(Nodo)
                Loop
            End If

            .Close()
        End With

        Finally
            ' Runs after normal completion, after an early Exit Sub, and when an unhandled
            ' exception leaves the Try block. Exceptions outside the inner catches still propagate
            ' to the caller after this close.
            ConnessioneDB.Close()
        End Try
    End Sub


#End Region

End Class

' Builds one level of a structure tree under a given parent node, using only the first
' TipiGruppoSupporto2 row in description order for the organization and group-1 ids stored in the
' parent's Tag. The parent's Tag supplies server, database, configuration, version and ids, and
' every node this code fills copies that context into its own TipoNodo Tag. If a child with the
' same group-2 id already exists it is renamed in place. Otherwise a new node is appended with a
' fixed Grafici subtree of three chart nodes. A failed connection shows a message box, a failed
' query adds a red access-denied node, and the reader and connection are closed in a Finally
' block.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.Forms
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits UserControl

#Region " CaricaTipiGruppoSupporto2_350PrimoValore "

    ''' <summary>
    ''' NodoPadre.Tag is read late-bound, so it must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and SIDTipoGruppoSupporto1. A
    ''' Tag without one of these fails at runtime before any connection is made. The method adds to
    ''' or renames children of NodoPadre and returns nothing.
    ''' </summary>
    Private Sub CaricaTipiGruppoSupporto2_350PrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoTemp As New TreeNode
        Dim GraficoNodo As New TreeNode
        Dim SubGraficoNodo As New TreeNode
        Dim nomeserver As String
        Dim NomeDataBase As String
        Dim LanleRixPr As StoredProcedures.ConfigurazioneLanleRix
        Dim versionedb As Version
        Dim Cont As Integer
        Dim TrovatoNodo As Boolean
        ' Cursor that walks the parent's existing children, one NextNode at a time, while looking
        ' for a node with the same group-2 id.
        Dim subnodi As TreeNode
        Dim Connessione As SqlConnection
        Dim sqlc As SqlCommand
        Dim reader As SqlDataReader = Nothing
        ' One flag covers two failures: a failed Open is handled by the Else at the outer If, and
        ' a failed query by the Else at the inner If.
        Dim ErroreConnessione As Boolean
        Dim MessaggioErrore As String = ""
        Dim stringasql As String
        Dim IDOrganizzazione As System.Guid
        Dim IDTipoGruppoSupporto1 As System.Guid
        Dim IDTipoGruppoSupporto2 As System.Guid
        Dim DescrizioneTipoGruppoSupporto2 As String

        ' Used here only to build the connection string from the server and database names taken
        ' from the parent.
        Dim ProcSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        nomeserver = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        LanleRixPr = NodoPadre.Tag.ConfigurazioneLanleRix
        versionedb = NodoPadre.Tag.VersioneDataBase
        IDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        IDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1

        ' The connection is created before the Try, so the Finally can always close it.
        Connessione = New SqlConnection(ProcSP.StringaConnessione(nomeserver, NomeDataBase))
        ' The outer Try has no Catch, so an unexpected exception still propagates to the caller,
        ' but only after the Finally has closed the reader and the connection.
        Try
        'apertura della connessione
        Try
            ' An Open failure is recorded rather than thrown, so control reaches the message box
            ' further down instead of leaving the method.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' The order matters because only the first row is read. With descriptions "Hardware"
            ' and "Rete", only "Hardware" is shown under the parent.
            stringasql = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2"
            stringasql += " from TipiGruppoSupporto2"
            stringasql += " where SIDOrganizzazione = @SIDOrganizzazione"
            stringasql += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            stringasql += " order by DescrizioneTipoGruppoSupporto2"
            sqlc = New SqlCommand(stringasql, Connessione)
            ' The values are passed as parameters. A Guid value gives a uniqueidentifier
            ' parameter.
            sqlc.Parameters.AddWithValue("@SIDOrganizzazione", IDOrganizzazione)
            sqlc.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", IDTipoGruppoSupporto1)
            Try
                ' Any exception here is treated as a denial, not just a permission error: it leads
                ' to the ACCESSO_NEGATO node below.
                reader = sqlc.ExecuteReader
            Catch ex As Exception
                ErroreConnessione = True
                MessaggioErrore = ex.Message
            End Try
            If Not ErroreConnessione Then
                With reader
                    ' With no matching rows, nothing is added and the existing children are left
                    ' unchanged.
                    If .HasRows Then
                        ' Only a single Read is made. Any further rows are ignored and discarded
                        ' when the reader closes.
                        .Read()
                        IDTipoGruppoSupporto2 = .GetGuid(0)
                        ' A NULL description makes GetString throw, which leaves through the
                        ' Finally without adding a node. Trimming happens before any suffix is
                        ' appended.
                        DescrizioneTipoGruppoSupporto2 = Trim(.GetString(1))
                        ' The system row is marked by a suffix. "Hardware" becomes "Hardware ("
                        ' plus the Predefinito resource text plus ")".
                        If IDTipoGruppoSupporto2 = GUID_SISTEMA Then
                            DescrizioneTipoGruppoSupporto2 &= " (" & My.Resources.Predefinito & ")"
                        End If
                        subnodi = NodoPadre.FirstNode
                        TrovatoNodo = False
                        ' A parent with no children needs no search, so the node is created
                        ' straight away.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoTemp = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                            ' The node type plus the copied context is everything that code
                            ' reading this node's Tag can rely on.
                            NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO2)
                            NodoTemp.Tag.NomeServer = nomeserver
                            NodoTemp.Tag.NomeDataBase = NomeDataBase
                            NodoTemp.Tag.ConfigurazioneLanleRix = LanleRixPr
                            NodoTemp.Tag.VersioneDataBase = versionedb
                            NodoTemp.Tag.SIDOrganizzazione = IDOrganizzazione
                            NodoTemp.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                            NodoTemp.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                            ' ImageList IndexOfKey returns -1 for a missing key, which leaves the
                            ' node without its specific icon rather than failing.
                            NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            ' A grouping node whose icon switches from closed to open folder when
                            ' selected, because ImageIndex and SelectedImageIndex differ.
                            GraficoNodo = NodoTemp.Nodes.Add(My.Resources.Grafici)
                            GraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.RAGGRUPPAMENTO_GRAFICO_TIPO_GRUPPOSUPPORTO2)
                            GraficoNodo.Tag.NomeServer = nomeserver
                            GraficoNodo.Tag.NomeDataBase = NomeDataBase
                            GraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                            GraficoNodo.Tag.VersioneDataBase = versionedb
                            ' This is the same value as IDOrganizzazione, since both come from the
                            ' parent's Tag, which is read once at the start.
                            GraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            GraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                            GraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                            GraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            GraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                            ' The first of three chart leaves, added in a fixed order: Backlog,
                            ' SLA, Valutazione. Each leaf carries the full id chain, down to the
                            ' group-2 id.
                            SubGraficoNodo = GraficoNodo.Nodes.Add(My.Resources.Backlog)
                            SubGraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GRAFICO_BACKLOG_TIPO_GRUPPOSUPPORTO2)
                            SubGraficoNodo.Tag.NomeServer = nomeserver
                            SubGraficoNodo.Tag.NomeDataBase = NomeDataBase
                            SubGraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                            SubGraficoNodo.Tag.VersioneDataBase = versionedb
                            SubGraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            SubGraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                            SubGraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                            SubGraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            SubGraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            ' The SLA label is the localized resource with a literal " (SLA)"
                            ' appended, so the suffix is the same in every language.
                            SubGraficoNodo = GraficoNodo.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                            SubGraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GRAFICO_SLA_TIPO_GRUPPOSUPPORTO2)
                            SubGraficoNodo.Tag.NomeServer = nomeserver
                            SubGraficoNodo.Tag.NomeDataBase = NomeDataBase
                            SubGraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                            SubGraficoNodo.Tag.VersioneDataBase = versionedb
                            SubGraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            SubGraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                            SubGraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                            SubGraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            SubGraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            ' Last chart leaf. Its Tag matches the other two except for the node
                            ' type.
                            SubGraficoNodo = GraficoNodo.Nodes.Add(My.Resources.Valutazione)
                            SubGraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GRAFICO_VALUTAZIONE_TIPO_GRUPPOSUPPORTO2)
                            SubGraficoNodo.Tag.NomeServer = nomeserver
                            SubGraficoNodo.Tag.NomeDataBase = NomeDataBase
                            SubGraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                            SubGraficoNodo.Tag.VersioneDataBase = versionedb
                            SubGraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            SubGraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                            SubGraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                            SubGraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                            SubGraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                        Else
                            ' The range runs over the child indexes, but the actual node visited
                            ' comes from subnodi. With three children, indexes 0 to 2 give three
                            ' comparisons, and subnodi ends as Nothing after the last one.
                            For Cont = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Each existing child's Tag must expose a group-2 id convertible
                                ' to Guid, or this late-bound read fails. VB member lookup ignores
                                ' case, so the different spelling still resolves.
                                If CType(subnodi.Tag.SIDTipogrupposupporto2, Guid) = IDTipoGruppoSupporto2 Then
                                    TrovatoNodo = True
                                    NodoTemp = subnodi
                                    ' There is no Exit For, so every match is renamed and the last
                                    ' match becomes NodoTemp. Its existing children, including any
                                    ' Grafici subtree, are kept.
                                    NodoTemp.Text = DescrizioneTipoGruppoSupporto2
                                End If
                                subnodi = subnodi.NextNode
                            Next
                            ' A new node is added only when no existing child has this id.
                            ' Nodes.Add appends it after the current children.
                            If Not TrovatoNodo Then
                                ' This block repeats the one used for an empty parent. Any change
                                ' to the node layout or Tag contents has to be made in both
                                ' places.
                                NodoTemp = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO2)
                                NodoTemp.Tag.NomeServer = nomeserver
                                NodoTemp.Tag.NomeDataBase = NomeDataBase
                                NodoTemp.Tag.ConfigurazioneLanleRix = LanleRixPr
                                NodoTemp.Tag.VersioneDataBase = versionedb
                                NodoTemp.Tag.SIDOrganizzazione = IDOrganizzazione
                                NodoTemp.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                                NodoTemp.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                                NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                GraficoNodo = NodoTemp.Nodes.Add(My.Resources.Grafici)
                                GraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.RAGGRUPPAMENTO_GRAFICO_TIPO_GRUPPOSUPPORTO2)
                                GraficoNodo.Tag.NomeServer = nomeserver
                                GraficoNodo.Tag.NomeDataBase = NomeDataBase
                                GraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                                GraficoNodo.Tag.VersioneDataBase = versionedb
                                GraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                GraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                                GraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                                GraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                GraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                SubGraficoNodo = GraficoNodo.Nodes.Add(My.Resources.Backlog)
                                SubGraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GRAFICO_BACKLOG_TIPO_GRUPPOSUPPORTO2)
                                SubGraficoNodo.Tag.NomeServer = nomeserver
                                SubGraficoNodo.Tag.NomeDataBase = NomeDataBase
                                SubGraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                                SubGraficoNodo.Tag.VersioneDataBase = versionedb
                                SubGraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                SubGraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                                SubGraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                                SubGraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                SubGraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                SubGraficoNodo = GraficoNodo.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                SubGraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GRAFICO_SLA_TIPO_GRUPPOSUPPORTO2)
                                SubGraficoNodo.Tag.NomeServer = nomeserver
                                SubGraficoNodo.Tag.NomeDataBase = NomeDataBase
                                SubGraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                                SubGraficoNodo.Tag.VersioneDataBase = versionedb
                                SubGraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                SubGraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                                SubGraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                                SubGraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                SubGraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                SubGraficoNodo = GraficoNodo.Nodes.Add(My.Resources.Valutazione)
                                SubGraficoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GRAFICO_VALUTAZIONE_TIPO_GRUPPOSUPPORTO2)
                                SubGraficoNodo.Tag.NomeServer = nomeserver
                                SubGraficoNodo.Tag.NomeDataBase = NomeDataBase
                                SubGraficoNodo.Tag.ConfigurazioneLanleRix = LanleRixPr
                                SubGraficoNodo.Tag.VersioneDataBase = versionedb
                                SubGraficoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                SubGraficoNodo.Tag.SIDTipoGruppoSupporto1 = IDTipoGruppoSupporto1
                                SubGraficoNodo.Tag.SIDTipoGruppoSupporto2 = IDTipoGruppoSupporto2
                                SubGraficoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                SubGraficoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                            End If
                        End If
                    End If
                    ' Closes the reader once the single row has been used. The Finally checks the
                    ' reader again, and calling Close on an already closed SqlDataReader is
                    ' allowed.
                    .Close()
                End With
            Else
                ' The access-denied node's Tag carries only its type and none of the server or id
                ' context that the other nodes copy.
                NodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoTemp.ForeColor = Color.Red
                NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
            End If
        Else
            ' The connection failed, so no node is added. The user sees the exception message
            ' after the localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader is Nothing when Open or ExecuteReader failed, which is why it is checked
            ' before closing.
            If reader IsNot Nothing Then reader.Close()
            ' Runs on every path, including when Open failed. SqlConnection.Close does not throw
            ' on a connection that is not open.
            Connessione.Close()
        End Try
    End Sub

#End Region

End Class

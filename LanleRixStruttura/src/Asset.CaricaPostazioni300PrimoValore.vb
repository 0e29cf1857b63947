' Loads into a tree node the first workstation, in DescrizionePostazione order, that the
' Postazioni table lists for the room described by that node. The parent node's Tag supplies the
' server, database, configuration, version and six location SIDs. These values build the
' connection and filter the query, and they are copied into the new child's Tag so the child
' carries the same context. A child that already has the same SIDPostazione is renamed instead of
' being duplicated. A failing query leaves a red access-denied child, which the next call removes
' before it does anything else.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds or renames at most one child of NodoPadre. NodoPadre.Tag is accessed late-bound, so it
    ''' must expose every property read here, from NomeServer through SIDRoom.
    ''' </summary>
    Private Sub CaricaPostazioni300PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDB As Version
        Dim i As Integer
        Dim Trovata As Boolean
        Dim Nodo_Cursore As TreeNode
        Dim SQLConnection1 As SqlConnection
        Dim SQLCommand1 As SqlCommand
        Dim SQLDataReader1 As SqlDataReader = Nothing

        Dim BoolErr As Boolean
        Dim StrErr As String
        Dim strSql As String
        Dim SIDPostazione As Guid
        Dim DescrizionePostazione As String
        Dim SuserSname As String
        ' The SP object is used here only to build the connection string from NomeServer and
        ' NomeDB.
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi di accesso negato
        For i = NodoPadre.Nodes.Count - 1 To 0 Step -1
            If NodoPadre.Nodes(i).Tag.TipoNodo = TipoNodoAlberoStruttura.ACCESSO_NEGATO Then
                NodoPadre.Nodes(i).Remove()
            End If
        Next

        SQLConnection1 = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDB))

        ' If the connection cannot be opened, the tree is left untouched apart from the marker
        ' removal above, and only the final message box runs.
        Try
            SQLConnection1.Open()
        Catch ex As Exception
            BoolErr = True
            StrErr = ex.Message
        End Try
        If Not BoolErr Then
            Try
            ' The six filters match the parent's location SIDs, which are passed as strings. The
            ' ORDER BY decides which workstation counts as the first one.
            strSql = "Select SIDPostazione, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
            strSql &= " from Postazioni"
            strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSql &= "   and SIDArea = @SIDArea"
            strSql &= "   and SIDSito = @SIDSito"
            strSql &= "   and SIDBuilding = @SIDBuilding"
            strSql &= "   and SIDPiano = @SIDPiano"
            strSql &= "   and SIDRoom = @SIDRoom"
            strSql &= " order by DescrizionePostazione"
            SQLCommand1 = New SqlCommand(strSql, SQLConnection1)
            SQLCommand1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            SQLCommand1.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            SQLCommand1.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            SQLCommand1.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            SQLCommand1.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
            SQLCommand1.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
            ' A query failure is not reported by a message; it produces the red access-denied node
            ' further down instead.
            Try
                SQLDataReader1 = SQLCommand1.ExecuteReader
            Catch ex As Exception
                BoolErr = True
                StrErr = ex.Message
            End Try
            If Not BoolErr Then
                With SQLDataReader1
                    ' Only one row is ever read. When there are no rows, the existing children
                    ' stay as they are.
                    If .HasRows Then
                        .Read()
                        SIDPostazione = .GetGuid(0)
                        DescrizionePostazione = .GetString(1).Trim
                        ' GetString throws on a NULL, such as when suser_sname cannot resolve the
                        ' associated SID. The catch turns that into an empty name, so the
                        ' description stays bare.
                        Try
                            SuserSname = .GetString(2).Trim
                        Catch ex As Exception
                            SuserSname = ""
                        End Try
                        If SuserSname <> "" Then
                            DescrizionePostazione &= " (" & SuserSname & ")"
                        End If

                        Nodo_Cursore = NodoPadre.FirstNode
                        Trovata = False
                        ' The new child's Tag repeats the parent's context and adds SIDPostazione,
                        ' so later loads starting from this child can work without consulting the
                        ' parent.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDB
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDB
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                            Nodo.Tag.SIDPostazione = SIDPostazione
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            ' The loop runs once per child while Nodo_Cursore follows NextNode in
                            ' step. It never exits early, so if several children match, the last
                            ' one ends up in Nodo. Every remaining child must carry a
                            ' SIDPostazione in its Tag, and the two values are compared as
                            ' strings.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If Nodo_Cursore.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then
                                    Trovata = True
                                    Nodo = Nodo_Cursore
                                    Nodo.Text = DescrizionePostazione
                                End If
                                Nodo_Cursore = Nodo_Cursore.NextNode
                            Next
                            If Not Trovata Then
                                Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDB
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDB
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                Nodo.Tag.SIDPostazione = SIDPostazione
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                            End If
                        End If
                    End If
                    ' The reader is closed only here, because it exists only when ExecuteReader
                    ' succeeded.
                    .Close()
                End With
            Else
                ' The marker's Tag has only its node type set, with no server or SIDs. That type
                ' is exactly what the removal loop at the start checks for.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
            End If

            Finally
            ' The connection is closed whether or not the query succeeded.
            SQLConnection1.Close()
            End Try
        Else
            ' StrErr holds the exception text from Open().
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StrErr, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

End Class

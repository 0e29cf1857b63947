' Fills or refreshes a room node under a tree node using the Rooms table in the SQL Server
' database named in that node's Tag. The parent's late-bound Tag supplies the server, the
' database, the configuration, the version and the SID keys that filter the query. Each new room
' node's Tag gets copies of the same values plus its own SIDRoom. When the connection fails, a
' message box is shown. When the query fails, a red access-denied child is added, and the next
' call removes it first.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Variabili ambiente "

#End Region

#Region " Variabille Particolare "

#End Region

#Region "Private Sub"

    ''' <summary>
    ''' NodoPadre.Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase
    ''' and the five SID keys, because they are read late-bound and a missing member fails at run
    ''' time.
    ''' </summary>
    Private Sub CaricaRoomsPrimoValore(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode
        Dim NomeServer As String, NomeDataBase As String
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim S As Integer
        Dim Trovato As Boolean
        Dim CurrentNodo As TreeNode

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim ConnectionSQL As SqlConnection
        Dim CommandSql As SqlCommand
        Dim DataReaderSql As SqlDataReader = Nothing

        Dim Err As Boolean, ErrDR As Boolean
        Dim TestoErrore As String, SQLString As String
        Dim SIDRoom As Guid
        Dim DescrizioneRoom As String

        NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, StoredProcedures.ConfigurazioneLanleRix)
        VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)

        'Elimino eventuali nodi di accesso negato
        For S = NodoPadre.Nodes.Count - 1 To 0 Step -1
            ' The loop runs backwards so that removing a node does not shift the indexes still to
            ' be visited. This also keeps a failed earlier call from leaving several access-denied
            ' nodes behind.
            If NodoPadre.Nodes(S).Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                NodoPadre.Nodes(S).Remove()
            End If
        Next

        'Apro la connessione al DataBase
        ConnectionSQL = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' The outer Try exists for its Finally, which closes the reader and the connection on
        ' every path, including exceptions thrown after the reader is open.
        Try

        ' An Open failure is caught here and only recorded, so the code reaches the message box at
        ' the end instead of throwing.
        Try
            ConnectionSQL.Open()
        Catch ex As Exception
            Err = True
            TestoErrore = ex.Message
        End Try

        If Not Err Then 'Connsessione andata a buon fine

            SQLString = "Select SIDRoom, DescrizioneRoom"

            SQLString += " from Rooms"
            SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString += "   and SIDArea = @SIDArea"
            SQLString += "   and SIDSito = @SIDSito"
            SQLString += "   and SIDBuilding = @SIDBuilding"
            SQLString += "   and SIDPiano = @SIDPiano"

            SQLString += " order by DescrizioneRoom"

            ' Each SID value is sent as its string form through AddWithValue, so the server does
            ' the conversion needed for the comparison in the where clause.
            CommandSql = New SqlCommand(SQLString, ConnectionSQL)
            CommandSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            CommandSql.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            CommandSql.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            CommandSql.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            CommandSql.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
            ' A failed query sets ErrDR instead of Err, which leads to the red access-denied node
            ' rather than the connection message box.
            Try
                DataReaderSql = CommandSql.ExecuteReader
            Catch ex As Exception
                ErrDR = True
                TestoErrore = ex.Message
            End Try

            If Not ErrDR Then

                With DataReaderSql

                    If .HasRows Then

                        ' Only the first row is read. Because of the order by, that is the room
                        ' with the lowest DescrizioneRoom, and any other rows are ignored.
                        .Read()

                        SIDRoom = .GetGuid(0)
                        DescrizioneRoom = Trim(.GetString(1))

                        CurrentNodo = NodoPadre.FirstNode
                        Trovato = False

                        ' With no children, the room is added directly and no search is needed.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneRoom)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Room)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            Nodo.Tag.SIDRoom = SIDRoom
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                        Else

                            ' The loop runs from FirstNode.Index to LastNode.Index, which is Count
                            ' iterations. CurrentNodo follows NextNode and does not index
                            ' Nodes(S).
                            For S = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' Both sides are Guid.ToString in the same format, so equal
                                ' strings mean equal GUIDs. The loop does not stop on a match, so
                                ' a later duplicate would also be renamed. For example, with
                                ' children A (g1) and B (g2) and a first row of g2 "Lab", B's text
                                ' becomes "Lab" and no node is added.
                                If (CurrentNodo.Tag.SIDRoom.ToString = SIDRoom.ToString) Then
                                    Trovato = True
                                    Nodo = CurrentNodo
                                    Nodo.Text = DescrizioneRoom
                                End If
                                CurrentNodo = CurrentNodo.NextNode

                            Next S

                            ' If the SIDRoom is not among the children, for example g3 in the case
                            ' above, a new node is added at the end of Nodes.
                            If Not Trovato Then
                                'Devo aggiungere il nodo
                                Nodo = NodoPadre.Nodes.Add(DescrizioneRoom)

                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Room)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                Nodo.Tag.SIDRoom = SIDRoom
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)

                            End If

                        End If

                    End If

                    ' Closing here releases the reader before the Finally runs. Closing it again
                    ' there has no further effect.
                    .Close()

                End With

            Else 'ErrDR

                ' The error node's Tag holds only its type, with no SIDs, and it gets the
                ' forbidden-room icon.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)

            End If

        Else 'Err

            ' TestoErrore holds the message of the exception raised by Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & TestoErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' If Open failed, the reader is still Nothing and the connection is still closed, so
            ' both calls here are harmless.
            If DataReaderSql IsNot Nothing Then DataReaderSql.Close()
            ConnectionSQL.Close()
        End Try

    End Sub

#End Region

End Class

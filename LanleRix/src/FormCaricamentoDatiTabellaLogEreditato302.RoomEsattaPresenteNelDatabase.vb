' Checks whether a room identified by an exact combination of organisation, area, site, building,
' floor and room GUIDs exists in the Rooms table. If the area GUID equals the system GUID, it
' answers True without touching the database. Otherwise it opens a connection with the given
' timeout, runs a parameterised count query and turns the count into a Boolean. Any connection or
' query error shows a message box and yields False.
Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns True only for the system area or when the count is exactly 1. Zero matches,
    ''' duplicate matches or any error return False.
    ''' </summary>
    Public Function RoomEsattaPresenteNelDatabase(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid) As Boolean

        Dim Trovato As Boolean
        Dim MyConnection As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        Dim MyDataReader As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String

        Trovato = False

        Errore = False
        MyDataReader = Nothing

        StringaSQL = ""

        ' The system area counts as present by rule, so no connection is opened for it.
        If SIDAreaSulFileDiInput = ModuloInizio.GUID_SISTEMA Then
            Trovato = True
        Else
            ' The timeout passed in replaces whatever timeout the built connection string carries.
            MyConnection = New SqlClient.SqlConnection((New SqlClient.SqlConnectionStringBuilder(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase)) With {.ConnectTimeout = ConnectionTimeOut}).ConnectionString)

            Try
                MyConnection.Open()
            Catch ex As Exception
                ' Instead of throwing, the flag makes the later steps be skipped, so the caller
                ' just receives False.
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                StringaSQL = "Select count(*)"
                StringaSQL = StringaSQL & " from Rooms"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDArea = @SIDArea"
                StringaSQL = StringaSQL & "   and SIDSito = @SIDSito"
                StringaSQL = StringaSQL & "   and SIDBuilding = @SIDBuilding"
                StringaSQL = StringaSQL & "   and SIDPiano = @SIDPiano"
                StringaSQL = StringaSQL & "   and SIDRoom = @SIDRoom"

                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                ' Each GUID is sent in its string form rather than as a uniqueidentifier value.
                MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneSulFileDiInput.ToString)
                MyCommand.Parameters.AddWithValue("@SIDArea", SIDAreaSulFileDiInput.ToString)
                MyCommand.Parameters.AddWithValue("@SIDSito", SIDSitoSulFileDiInput.ToString)
                MyCommand.Parameters.AddWithValue("@SIDBuilding", SIDBuildingSulFileDiInput.ToString)
                MyCommand.Parameters.AddWithValue("@SIDPiano", SIDPianoSulFileDiInput.ToString)
                MyCommand.Parameters.AddWithValue("@SIDRoom", SIDRoomSulFileDiInput.ToString)

                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' count(*) returns a single row, so reading once gives the total.
                        If .HasRows = True Then
                            .Read()

                            ' If two rows match, count is 2 and the result stays False.
                            If .GetInt32(0) = 1 Then
                                Trovato = True
                            Else
                                Trovato = False
                            End If
                        End If

                        .Close()
                    End With
                End If

                ' This is reached only after the connection opened successfully.
                MyConnection.Close()
            End If
        End If

        Return Trovato

    End Function

End Class

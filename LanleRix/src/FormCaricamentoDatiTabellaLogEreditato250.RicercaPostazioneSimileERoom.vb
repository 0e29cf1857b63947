' Looks up workstation and room records in the SQL Server database through three independent
' functions, each of which opens its own connection, runs one query and closes it again. Each
' builds its connection string with SP.StringaConnessione from the instance's server and database
' fields and the instance timeout. There is no shared state beyond those fields, so the functions
' can be called in any order. The two existence checks report failures in a message box and return
' False, while the location function returns the exception text as its result.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits FormMDIChildGenerico

#Region " Metodi "

    ''' <summary>
    ''' Finds a workstation in the organization whose description matches while ignoring case and
    ''' surrounding spaces, and hands back its full location key through the ByRef arguments.
    ''' Returns True only when a row was found. If opening or querying fails, the error is shown and
    ''' the ByRef arguments keep whatever the caller passed in.
    ''' </summary>
    Public Function PostazioneSimilePresenteNelDatabasePerDescrizione( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal ConnectionTimeOut As Short, _
        ByVal SIDOrganizzazione As Guid, _
        ByRef SIDAreaPostazioneSulDatabase As Guid, _
        ByRef SIDSitoPostazioneSulDatabase As Guid, _
        ByRef SIDBuildingPostazioneSulDatabase As Guid, _
        ByRef SIDPianoPostazioneSulDatabase As Guid, _
        ByRef SIDRoomPostazioneSulDatabase As Guid, _
        ByRef SIDPostazionePostazioneSulDatabase As Guid, _
        ByVal DescrizionePostazione As String _
    ) As Boolean

        Dim IndiceCampo As Integer

        ' Starting at False means both error branches report no match without further assignments.
        PostazioneSimilePresenteNelDatabasePerDescrizione = False

        'Dichiarazione di un oggetto del tipo SqlConnection
        Dim SqlCn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim Sqlrs As SqlDataReader = Nothing

        Dim ErroreBloccante As Boolean = False
        Dim StrSql As String = ""

        ' SP is used here only to build the connection string, with the instance timeout and,
        ' below, the instance server and database names.
        Dim SPInizio As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Creazione della connessione
        SqlCn = New SqlConnection(SPInizio.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        ' A failed open is reported to the user and sets ErroreBloccante. That skips both the
        ' query and the Close below, since the connection never opened.
        Try
            SqlCn.Open()
        Catch Exp As Exception
            ErroreBloccante = True
            MsgBox(Exp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If ErroreBloccante = False Then
            StrSql = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione"
            StrSql = StrSql & " from Postazioni"
            ' The organization key is written into the SQL text in its string form, while the
            ' description is passed as a parameter.
            StrSql = StrSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Both sides are trimmed and upper-cased, so a stored "  Desk 12 " and an input of
            ' "desk 12" both compare as "DESK 12".
            StrSql = StrSql & "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"

            SqlCmd = New SqlCommand(StrSql, SqlCn)
            ' UCase(Trim()) on the argument mirrors ltrim(rtrim(upper())) on the column; changing
            ' one side without the other breaks the match.
            SqlCmd.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazione)))

            Try
                Sqlrs = SqlCmd.ExecuteReader()
            Catch Exp As Exception
                ErroreBloccante = True
                MsgBox(Exp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If ErroreBloccante = False Then
                With Sqlrs
                    'Sono stati rilevati dati
                    If .HasRows Then
                        .Read()

                        PostazioneSimilePresenteNelDatabasePerDescrizione = True

                        ' Columns are read by position and must follow the Select list order:
                        ' area, site, building, floor, room, workstation. GetGuid requires each of
                        ' them to be a non-null uniqueidentifier.
                        IndiceCampo = 0
                        SIDAreaPostazioneSulDatabase = .GetGuid(IndiceCampo)
                        IndiceCampo = IndiceCampo + 1
                        SIDSitoPostazioneSulDatabase = .GetGuid(IndiceCampo)
                        IndiceCampo = IndiceCampo + 1
                        SIDBuildingPostazioneSulDatabase = .GetGuid(2)
                        IndiceCampo = IndiceCampo + 1
                        SIDPianoPostazioneSulDatabase = .GetGuid(3)
                        IndiceCampo = IndiceCampo + 1
                        SIDRoomPostazioneSulDatabase = .GetGuid(4)
                        IndiceCampo = IndiceCampo + 1
                        SIDPostazionePostazioneSulDatabase = .GetGuid(5)

                    Else
                        PostazioneSimilePresenteNelDatabasePerDescrizione = False

                        ' With no match, each key is reset to GUID_NULLO, so callers see a defined
                        ' value rather than their own input.
                        SIDAreaPostazioneSulDatabase = GUID_NULLO
                        SIDSitoPostazioneSulDatabase = GUID_NULLO
                        SIDBuildingPostazioneSulDatabase = GUID_NULLO
                        SIDPianoPostazioneSulDatabase = GUID_NULLO
                        SIDRoomPostazioneSulDatabase = GUID_NULLO
                        SIDPostazionePostazioneSulDatabase = GUID_NULLO

                    End If

                    .Close()

                End With

            End If  'If ErroreBloccante = False Then

            ' This is also reached when ExecuteReader failed, so the opened connection is closed
            ' in that case too.
            SqlCn.Close()

        End If

    End Function

    ''' <summary>
    ''' Checks whether exactly one room exists with the given organization, area, site, building,
    ''' floor and room keys. Returns False on a query or connection error, after showing the
    ''' message.
    ''' </summary>
    Public Function RoomEsattaPresenteNelDatabase( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal ConnectionTimeOut As Short, _
        ByVal SIDOrganizzazioneSulFileDiInput As Guid, _
        ByVal SIDAreaSulFileDiInput As Guid, _
        ByVal SIDSitoSulFileDiInput As Guid, _
        ByVal SIDBuildingSulFileDiInput As Guid, _
        ByVal SIDPianoSulFileDiInput As Guid, _
        ByVal SIDRoomSulFileDiInput As Guid _
    ) As Boolean

        RoomEsattaPresenteNelDatabase = False

        'Dichiarazione di un oggetto del tipo SqlConnection
        Dim SqlCn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim Sqlrs As SqlDataReader = Nothing

        Dim ErroreBloccante As Boolean = False
        Dim StrSql As String = ""

        Dim SPInizio As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' An area equal to GUID_SISTEMA is accepted without touching the database, so such a room
        ' counts as present whatever the other keys are. This return comes before any connection
        ' is created.
        If SIDAreaSulFileDiInput = GUID_SISTEMA Then
            RoomEsattaPresenteNelDatabase = True
            Exit Function
        End If

        'Creazione della connessione
        SqlCn = New SqlConnection(SPInizio.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        ' As in the workstation lookup, a failed open or query shows a message box and leaves the
        ' result False.
        Try
            SqlCn.Open()
        Catch Exp As Exception
            ErroreBloccante = True
            MsgBox(Exp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If ErroreBloccante = False Then
            ' count(*) always yields exactly one row, so HasRows is true whenever the command ran.
            ' Every key is inlined into the SQL as text.
            StrSql = "Select count(*)"
            StrSql = StrSql & " from Rooms"
            StrSql = StrSql & " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
            StrSql = StrSql & "   and SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
            StrSql = StrSql & "   and SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
            StrSql = StrSql & "   and SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
            StrSql = StrSql & "   and SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
            StrSql = StrSql & "   and SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"

            SqlCmd = New SqlCommand(StrSql, SqlCn)

            Try
                Sqlrs = SqlCmd.ExecuteReader()
            Catch Exp As Exception
                ErroreBloccante = True
                MsgBox(Exp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If ErroreBloccante = False Then
                With Sqlrs
                    'Sono stati rilevati dati
                    If .HasRows Then
                        .Read()

                        ' Only a count of exactly 1 is a match. A count of 0 gives False, and so
                        ' does a count of 2 from duplicate rows.
                        If .GetInt32(0) = 1 Then
                            RoomEsattaPresenteNelDatabase = True
                        Else
                            RoomEsattaPresenteNelDatabase = False
                        End If

                    End If

                    .Close()

                End With

            End If  'If ErroreBloccante = False Then

            SqlCn.Close()

        End If

    End Function

    ''' <summary>
    ''' Builds a readable location path for a workstation,
    ''' organization\area\site\building\floor\room, from the descriptions in the linked tables.
    ''' Errors do not show a message box; the exception text is returned in place of the path, so
    ''' callers cannot tell the two apart by type.
    ''' </summary>
    Public Function StringaPosizionePostazione( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal ConnectionTimeOut As Short, _
        ByVal SIDOrganizzazione As Guid, _
        ByVal SIDPostazione As Guid _
    ) As String

        StringaPosizionePostazione = ""

        'Dichiarazione di un oggetto del tipo SqlConnection
        Dim SqlCn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim Sqlrs As SqlDataReader = Nothing
        Dim StrSql As String = ""

        Dim ErroreBloccante As Boolean = False

        Dim DescrizioneUnitaOrganizzativa As String = ""
        Dim DescrizioneArea As String = ""
        Dim DescrizioneSito As String = ""
        Dim DescrizioneBuilding As String = ""
        Dim DescrizionePiano As String = ""
        Dim DescrizioneRoom As String = ""

        Dim SPInizio As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The two fixed workstation keys for loading and unloading are mapped to the Carico and
        ' Scarico resource strings without opening a connection.
        If SIDPostazione = GUID_POSTAZIONE_CARICO _
            Or SIDPostazione = GUID_POSTAZIONE_SCARICO_250 Then
            If SIDPostazione = GUID_POSTAZIONE_CARICO Then
                StringaPosizionePostazione = My.Resources.Carico
            Else
                StringaPosizionePostazione = My.Resources.Scarico
            End If
            Exit Function
        End If


        'Creazione della connessione
        SqlCn = New SqlConnection(SPInizio.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        Try
            SqlCn.Open()
        Catch Exp As Exception
            ErroreBloccante = True
            ' The open error message becomes the return value, and the query is skipped.
            StringaPosizionePostazione = Exp.Message

        End Try

        If ErroreBloccante = False Then
            ' Each join matches on the whole key chain down to its own level. A workstation row is
            ' therefore returned only if every ancestor row exists; if any ancestor is missing,
            ' the query returns no rows.
            StrSql = "Select Organizzazioni.DescrizioneOrganizzazione, Aree.DescrizioneArea, Siti.DescrizioneSito,"
            StrSql = StrSql & " Buildings.DescrizioneBuilding, Piani.DescrizionePiano, Rooms.DescrizioneRoom, Postazioni.DescrizionePostazione"
            StrSql = StrSql & " from Postazioni"
            StrSql = StrSql & " inner join Organizzazioni"
            StrSql = StrSql & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            StrSql = StrSql & " inner join Aree"
            StrSql = StrSql & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            StrSql = StrSql & "   and Postazioni.SIDArea = Aree.SIDArea)"
            StrSql = StrSql & " inner join Siti"
            StrSql = StrSql & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            StrSql = StrSql & "   and Postazioni.SIDArea = Siti.SIDArea"
            StrSql = StrSql & "   and Postazioni.SIDSito = Siti.SIDSito)"
            StrSql = StrSql & " inner join Buildings"
            StrSql = StrSql & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            StrSql = StrSql & "   and Postazioni.SIDArea = Buildings.SIDArea"
            StrSql = StrSql & "   and Postazioni.SIDSito = Buildings.SIDSito"
            StrSql = StrSql & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
            StrSql = StrSql & " inner join Piani"
            StrSql = StrSql & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            StrSql = StrSql & "   and Postazioni.SIDArea = Piani.SIDArea"
            StrSql = StrSql & "   and Postazioni.SIDSito = Piani.SIDSito"
            StrSql = StrSql & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            StrSql = StrSql & "   and Postazioni.SIDPiano= Piani.SIDPiano)"
            StrSql = StrSql & " inner join Rooms"
            StrSql = StrSql & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            StrSql = StrSql & "   and Postazioni.SIDArea = Rooms.SIDArea"
            StrSql = StrSql & "   and Postazioni.SIDSito = Rooms.SIDSito"
            StrSql = StrSql & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            StrSql = StrSql & "   and Postazioni.SIDPiano= Rooms.SIDPiano"
            StrSql = StrSql & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
            StrSql = StrSql & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StrSql = StrSql & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

            SqlCmd = New SqlCommand(StrSql, SqlCn)

            Try
                Sqlrs = SqlCmd.ExecuteReader()
            Catch Exp As Exception
                ErroreBloccante = True
                ' The query error text replaces the result. The connection is still closed further
                ' down.
                StringaPosizionePostazione = Exp.Message

            End Try

            If ErroreBloccante = False Then
                With Sqlrs
                    'Sono stati rilevati dati
                    If .HasRows Then
                        ' Only the first row is read, and the six descriptions are trimmed before
                        ' they are joined.
                        .Read()

                        ' GetString throws on a NULL description. In that case the reader and
                        ' connection are closed and the exception is rethrown to the caller, so
                        ' this path returns neither a message nor a path.
                        Try
                            DescrizioneUnitaOrganizzativa = Trim(.GetString(0))
                            DescrizioneArea = Trim(.GetString(1))
                            DescrizioneSito = Trim(.GetString(2))
                            DescrizioneBuilding = Trim(.GetString(3))
                            DescrizionePiano = Trim(.GetString(4))
                            DescrizioneRoom = Trim(.GetString(5))
                        Catch
                            .Close()
                            SqlCn.Close()
                            Throw
                        End Try

                    Else
                        ' With no row, every part is empty, so the path below becomes five
                        ' backslashes and nothing else.
                        DescrizioneUnitaOrganizzativa = ""
                        DescrizioneArea = ""
                        DescrizioneSito = ""
                        DescrizioneBuilding = ""
                        DescrizionePiano = ""
                        DescrizioneRoom = ""

                    End If

                    .Close()

                End With

                ' The parts are joined with backslashes. For example, "Sede", "Nord", "Roma",
                ' "B1", "P2" and "Sala 3" give "Sede\Nord\Roma\B1\P2\Sala 3".
                StringaPosizionePostazione = DescrizioneUnitaOrganizzativa
                StringaPosizionePostazione = StringaPosizionePostazione & "\" & DescrizioneArea
                StringaPosizionePostazione = StringaPosizionePostazione & "\" & DescrizioneSito
                StringaPosizionePostazione = StringaPosizionePostazione & "\" & DescrizioneBuilding
                StringaPosizionePostazione = StringaPosizionePostazione & "\" & DescrizionePiano
                StringaPosizionePostazione = StringaPosizionePostazione & "\" & DescrizioneRoom

            End If  'If ErroreBloccante = False Then

            ' This also runs after a failed query, whose message is already the result.
            SqlCn.Close()

        End If

    End Function

#End Region

End Class

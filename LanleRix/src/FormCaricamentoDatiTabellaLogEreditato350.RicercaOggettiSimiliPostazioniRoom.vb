' Looks up hardware, workstation and room records in a SQL Server database to decide whether an
' object read from an input file is already stored, and where. Each function builds its own
' connection from LogiXSP_internal.StringaConnessione, runs one SELECT filtered by organization,
' and reads at most the first row into the caller's ByRef arguments. The functions share no
' fields, so they can be called in any order. A failure to open the connection or run the query is
' shown in a critical message box, and the function then returns False instead of raising the
' exception. Two of the checks return True without querying when the area equals GUID_SISTEMA.
Imports System.Environment
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuloInizio.ModuloDB
Imports LanleRix.ModuloInizio.ModuloFormattazioneStringheATeminale
Imports LanleRix.Registry.MetodiUsuali
Imports LanleRix.ModuloInizio.ModuloFileIni

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits LanleRix.FormMDIChildGenerico

#Region " Gestione Oggetti sul Database necessari per la creazione dell'oggetto sul Database per LanleRix (in txt e XML) "

    ''' <summary>
    ''' Searches the organization's hardware for any record that shares at least one identifier with
    ''' the ByRef inputs: domain plus NetBIOS name, serial number, second serial number, Matricola,
    ''' UUID, IMEI or IMEI2. It reports where that record sits, which is area, site, building,
    ''' floor, room and workstation. On a match the ByRef arguments are overwritten with the stored
    ''' values. On no match they are reset to GUID_NULLO or empty strings. If every identifier is
    ''' blank, no query runs, the result is False and the arguments stay untouched. NomeNetBIOS,
    ''' serial numbers, Matricola and IMEI values must not be Nothing, because .Trim is called on
    ''' each of them.
    ''' </summary>
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneOggettoSulFileDiInput As Guid, ByRef SIDAreaOggettoSulDatabase As Guid, ByRef SIDSitoOggettoSulDatabase As Guid, ByRef SIDBuildingOggettoSulDatabase As Guid, ByRef SIDPianoOggettoSulDatabase As Guid, ByRef SIDRoomOggettoSulDatabase As Guid, ByRef SIDPostazioneOggettoSulDatabase As Guid, ByRef SIDHardwareOggettoSulDatabase As Guid, ByRef EreditaPropritarioDaPostazioneSulDatabase As Boolean, ByRef SIDPostazioneProprietarioSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef SerialNumber2SulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef UUIDSulDatabase As Guid, ByRef IMEISulDatabase As String, ByVal IMEI2SulDatabase As String) As Boolean
        Dim i As Integer
        Dim EsisteOggetto As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DRDatabase As SqlDataReader = Nothing
        Dim ErroreInFunzione As Boolean = False
        Dim StringaSQL As String = ""
        Dim Clausola As String = ""

        ' This gate and the blocks below test the same identifiers. Because of that, Clausola is
        ' never empty once execution passes here, and the "and ( )" appended later always gets at
        ' least one condition.
        If NomeNetBIOSSulDatabase.Trim <> "" Or SerialNumberSulDatabase.Trim <> "" Or SerialNumber2SulDatabase.Trim <> "" Or MatricolaSulDatabase.Trim <> "" Or UUIDSulDatabase <> GUID_NULLO Or IMEISulDatabase.Trim <> "" Or IMEI2SulDatabase.Trim <> "" Then
            Clausola = ""
            ' The NetBIOS name is matched only together with the domain or workgroup, because the
            ' same name can appear in different domains. The pair is joined with AND. SQL gives
            ' AND priority over OR, so the pair stays grouped when other alternatives are
            ' appended.
            If NomeNetBIOSSulDatabase.Trim <> "" Then
                Clausola = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If
            If SerialNumberSulDatabase.Trim <> "" Then
                ' Every later block adds " or " only if something is already in the clause. This
                ' keeps the clause from starting with a dangling OR. For example, with only the
                ' serial number and IMEI set, the result is "upper(Hardware.SerialNumber) =
                ' upper(@SerialNumber) or upper(Hardware.IMEI) = upper(@IMEI)".
                If Clausola.Trim <> "" Then
                    Clausola = Clausola & " or "
                End If
                Clausola = Clausola & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If
            If SerialNumber2SulDatabase.Trim <> "" Then
                If Clausola.Trim <> "" Then
                    Clausola = Clausola & " or "
                End If
                Clausola = Clausola & "upper(Hardware.SerialNumber2) = upper(@SerialNumber2)"
            End If
            If MatricolaSulDatabase.Trim <> "" Then
                If Clausola.Trim <> "" Then
                    Clausola = Clausola & " or "
                End If
                Clausola = Clausola & "upper(Hardware.Matricola) = upper(@Matricola)"
            End If
            ' The UUID is compared as a GUID literal, not through a parameter. It is the only
            ' identifier compared without upper(), since a GUID comparison does not depend on
            ' letter case.
            If UUIDSulDatabase <> GUID_NULLO Then
                If Trim(Clausola) <> "" Then
                    Clausola = Clausola & " or "
                End If
                ' Guid.ToString gives the hyphenated 36-character form, which SQL Server converts
                ' implicitly when comparing with a uniqueidentifier column.
                Clausola = Clausola & "Hardware.UUID = '" & UUIDSulDatabase.ToString & "'"
            End If
            If IMEISulDatabase.Trim <> "" Then
                If Clausola.Trim <> "" Then
                    Clausola = Clausola & " or "
                End If
                Clausola = Clausola & "upper(Hardware.IMEI) = upper(@IMEI)"
            End If
            If IMEI2SulDatabase.Trim <> "" Then
                If Clausola.Trim <> "" Then
                    Clausola = Clausola & " or "
                End If
                Clausola = Clausola & "upper(Hardware.IMEI2) = upper(@IMEI2)"
            End If
            ' ConnectionTimeOut is not passed on here, so any timeout comes from the connection
            ' string built by StringaConnessione.
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

            Try
                Connessione.Open()
            Catch excpErroreDiConnessioneAlDatabase As Exception
                ErroreInFunzione = True
                ' When the connection fails, ErroreInFunzione stays True, so the query, reader and
                ' Close steps are all skipped. The function then returns False with the ByRef
                ' arguments unchanged.
                MsgBox(excpErroreDiConnessioneAlDatabase.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If ErroreInFunzione = False Then
                ' The column order in this SELECT must match the ordinal indexes used below, from
                ' 0 for SIDArea to 16 for IMEI2. Adding or moving a column shifts every later
                ' GetGuid or GetString index.
                StringaSQL = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPOstazione,"
                StringaSQL = StringaSQL & "   Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario,"
                StringaSQL = StringaSQL & "   Hardware.SerialNumber, Hardware.SerialNumber2, Hardware.Matricola, Hardware.DominioWorkgroup,"
                StringaSQL = StringaSQL & "   Hardware.NomeNetBIOS, Hardware.UUID, Hardware.IMEI, Hardware.IMEI2"
                StringaSQL = StringaSQL & " from Hardware"
                ' The join with Postazioni on both organization and workstation supplies the
                ' location columns. A hardware row whose workstation has no matching Postazioni
                ' row is not found.
                StringaSQL = StringaSQL & " inner join Postazioni"
                StringaSQL = StringaSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                StringaSQL = StringaSQL & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazioneOggettoSulFileDiInput.ToString & "'"
                ' The whole OR clause is wrapped in parentheses. Without them, the organization
                ' filter would bind only to the first alternative, and the other alternatives
                ' could match hardware from other organizations.
                StringaSQL = StringaSQL & "   and (" & Clausola & ")"
                Comando = New SqlCommand(StringaSQL, Connessione)
                ' All seven parameters are added whether or not the clause refers to them, so the
                ' set of parameters never has to track which blocks contributed. The If operator
                ' turns a Nothing domain into an empty string, so the parameter always has a
                ' value.
                Comando.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, ""))
                Comando.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOSSulDatabase)
                Comando.Parameters.AddWithValue("@SerialNumber", SerialNumberSulDatabase)
                Comando.Parameters.AddWithValue("@SerialNumber2", SerialNumber2SulDatabase)
                Comando.Parameters.AddWithValue("@Matricola", MatricolaSulDatabase)
                Comando.Parameters.AddWithValue("@IMEI", IMEISulDatabase)
                Comando.Parameters.AddWithValue("@IMEI2", IMEI2SulDatabase)

                Try
                    DRDatabase = Comando.ExecuteReader()
                Catch excpErroreDiCaricamentoDati As Exception
                    ErroreInFunzione = True
                    ' A failed query leaves the connection open only until the Close at the end of
                    ' this block. That Close runs whether or not the query succeeded.
                    MsgBox(excpErroreDiCaricamentoDati.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If ErroreInFunzione = False Then
                    With DRDatabase

                        ' Only the first returned row is read. The query has no ORDER BY, so when
                        ' several hardware records share an identifier, which one is reported
                        ' depends on the order the server returns them in.
                        If .HasRows = True Then
                            .Read()

                            ' A match overwrites the identifier arguments with the stored, trimmed
                            ' values, so the caller can compare them with what the input file
                            ' holds. The IMEI2 value is assigned to a ByVal parameter, so the
                            ' caller does not receive it.
                            EsisteOggetto = True

                            i = 0
                            SIDAreaOggettoSulDatabase = .GetGuid(i)
                            i = i + 1
                            SIDSitoOggettoSulDatabase = .GetGuid(i)
                            i = i + 1
                            SIDBuildingOggettoSulDatabase = .GetGuid(i)
                            i = i + 1
                            SIDPianoOggettoSulDatabase = .GetGuid(i)
                            i = i + 1
                            SIDRoomOggettoSulDatabase = .GetGuid(i)
                            i = i + 1
                            SIDPostazioneOggettoSulDatabase = .GetGuid(i)
                            i = i + 1
                            SIDHardwareOggettoSulDatabase = .GetGuid(i)
                            i = i + 1
                            EreditaPropritarioDaPostazioneSulDatabase = .GetBoolean(i)
                            i = i + 1
                            SIDPostazioneProprietarioSulDatabase = .GetGuid(i)
                            i = i + 1
                            ' GetString and GetGuid read typed values directly and do not test for
                            ' DBNull first, so these columns are read on the assumption that they
                            ' hold values.
                            SerialNumberSulDatabase = .GetString(i).Trim
                            i = i + 1
                            SerialNumber2SulDatabase = .GetString(i).Trim
                            i = i + 1
                            MatricolaSulDatabase = .GetString(i).Trim
                            i = i + 1
                            DominioWorkgroupSulDatabase = .GetString(i).Trim
                            i = i + 1
                            NomeNetBIOSSulDatabase = .GetString(i).Trim
                            i = i + 1
                            UUIDSulDatabase = .GetGuid(i)
                            i = i + 1
                            IMEISulDatabase = .GetString(i).Trim
                            i = i + 1
                            IMEI2SulDatabase = .GetString(i).Trim

                        Else
                            ' On no match every output is reset. The ownership flag defaults to
                            ' True and all GUIDs default to GUID_NULLO, so the caller can tell
                            ' "not found" apart from stale data left in its variables.
                            EsisteOggetto = False

                            SIDAreaOggettoSulDatabase = GUID_NULLO
                            SIDSitoOggettoSulDatabase = GUID_NULLO
                            SIDBuildingOggettoSulDatabase = GUID_NULLO
                            SIDPianoOggettoSulDatabase = GUID_NULLO
                            SIDRoomOggettoSulDatabase = GUID_NULLO
                            SIDPostazioneOggettoSulDatabase = GUID_NULLO
                            SIDHardwareOggettoSulDatabase = GUID_NULLO
                            EreditaPropritarioDaPostazioneSulDatabase = True
                            SIDPostazioneProprietarioSulDatabase = GUID_NULLO

                            SerialNumberSulDatabase = ""
                            SerialNumber2SulDatabase = ""
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            UUIDSulDatabase = GUID_NULLO
                            IMEISulDatabase = ""
                            IMEI2SulDatabase = ""
                        End If
                        ' The reader is closed before the connection. This order releases the
                        ' reader before the connection it runs on is closed.
                        .Close()
                        DRDatabase = Nothing
                    End With
                End If

                Connessione.Close()
            End If
        Else
            EsisteOggetto = False
        End If

        Return (EsisteOggetto)
    End Function

    ''' <summary>
    ''' Checks whether a workstation with the given description exists at the exact location given
    ''' by organization, area, site, building, floor and room. On a match it returns the
    ''' workstation's SID and type. On no match it sets both to GUID_NULLO.
    ''' </summary>
    Public Function PostazioneEsattaPresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByRef SIDPostazioneSulDatabase As Guid, ByVal DescrizionePostazioneSulFileDiInput As String, ByRef SIDTipoPostazioneSulDatabase As Guid) As Boolean
        Dim i As Integer
        Dim EsisteOggetto As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DRDatabase As SqlDataReader = Nothing
        Dim ErroreInFunzione As Boolean = False
        Dim StringaSQL As String = ""


        ' For the system area the function returns True at once, without opening a connection.
        ' SIDPostazioneSulDatabase and SIDTipoPostazioneSulDatabase then keep whatever values the
        ' caller passed in.
        If SIDAreaSulFileDiInput = GUID_SISTEMA Then
            EsisteOggetto = True
        Else
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
            Try
                Connessione.Open()
            Catch excpErroreDiConnessioneAlDatabase As Exception
                ErroreInFunzione = True
                MsgBox(excpErroreDiConnessioneAlDatabase.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If ErroreInFunzione = False Then
                StringaSQL = "Select SIDPostazione, SIDTipoPostazione"
                StringaSQL = StringaSQL & " from Postazioni"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
                ' Both sides are uppercased and trimmed, the stored value by SQL and the parameter
                ' in .NET on the next lines. For example, an input of " Desk 01 " matches a stored
                ' "desk 01". Inner spaces still have to match exactly.
                StringaSQL = StringaSQL & "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"

                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazioneSulFileDiInput)))

                Try
                    DRDatabase = Comando.ExecuteReader()
                Catch excpErroreDiCaricamentoDati As Exception
                    ErroreInFunzione = True
                    MsgBox(excpErroreDiCaricamentoDati.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If ErroreInFunzione = False Then
                    With DRDatabase
                        ' If more than one workstation at that location has the same description,
                        ' only the first row returned is reported.
                        If .HasRows = True Then
                            .Read()

                            EsisteOggetto = True

                            i = 0
                            SIDPostazioneSulDatabase = .GetGuid(i)
                            i = i + 1
                            SIDTipoPostazioneSulDatabase = .GetGuid(i)

                        Else
                            EsisteOggetto = False

                            SIDPostazioneSulDatabase = GUID_NULLO
                            SIDTipoPostazioneSulDatabase = GUID_NULLO
                        End If
                        .Close()
                        DRDatabase = Nothing
                    End With
                End If

                Connessione.Close()
            End If
        End If

        Return (EsisteOggetto)
    End Function

    ''' <summary>
    ''' Looks up a workstation by description anywhere in the organization, without limiting the
    ''' search to a location. It returns the location and type of the first match. This lets a
    ''' caller spot an object that is recorded under a different room. Unlike the GUID_SISTEMA check
    ''' above, this function always queries the database.
    ''' </summary>
    Public Function PostazioneSimilePresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByRef SIDAreaPostazioneSulDatabase As Guid, ByRef SIDSitoPostazioneSulDatabase As Guid, ByRef SIDBuildingPostazioneSulDatabase As Guid, ByRef SIDPianoPostazioneSulDatabase As Guid, ByRef SIDRoomPostazioneSulDatabase As Guid, ByRef SIDPostazionePostazioneSulDatabase As Guid, ByVal DescrizionePostazione As String, ByRef SIDTipoPostazioneSulDatabase As Guid) As Boolean
        Dim i As Integer
        Dim EsistePostazione As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DRDatabase As SqlDataReader = Nothing
        Dim ErroreInFunzione As Boolean = False
        Dim StringaSQL As String = ""

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch excpErroreDiConnessioneAlDatabase As Exception
            ErroreInFunzione = True
            MsgBox(excpErroreDiConnessioneAlDatabase.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErroreInFunzione = False Then
            StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDTipoPostazione"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Description matching follows the same rule as the exact lookup: uppercase on both
            ' sides and leading and trailing spaces removed.
            StringaSQL = StringaSQL & "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazione)))

            Try
                DRDatabase = Comando.ExecuteReader()
            Catch excpErroreDiCaricamentoDati As Exception
                ErroreInFunzione = True
                MsgBox(excpErroreDiCaricamentoDati.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If ErroreInFunzione = False Then
                With DRDatabase

                    If .HasRows = True Then
                        .Read()

                        EsistePostazione = True

                        i = 0
                        SIDAreaPostazioneSulDatabase = .GetGuid(i)
                        i = i + 1
                        SIDSitoPostazioneSulDatabase = .GetGuid(i)
                        i = i + 1
                        ' From this column on, the ordinals are written as literals, and the
                        ' increments of i are no longer used for reading. The literals 2 to 6
                        ' still match the SELECT order: SIDBuilding, SIDPiano, SIDRoom,
                        ' SIDPostazione, SIDTipoPostazione. Reordering the SELECT requires
                        ' changing these numbers as well.
                        SIDBuildingPostazioneSulDatabase = .GetGuid(2)
                        i = i + 1
                        SIDPianoPostazioneSulDatabase = .GetGuid(3)
                        i = i + 1
                        SIDRoomPostazioneSulDatabase = .GetGuid(4)
                        i = i + 1
                        SIDPostazionePostazioneSulDatabase = .GetGuid(5)
                        i = i + 1
                        SIDTipoPostazioneSulDatabase = .GetGuid(6)
                    Else
                        EsistePostazione = False

                        SIDAreaPostazioneSulDatabase = GUID_NULLO
                        SIDSitoPostazioneSulDatabase = GUID_NULLO
                        SIDBuildingPostazioneSulDatabase = GUID_NULLO
                        SIDPianoPostazioneSulDatabase = GUID_NULLO
                        SIDRoomPostazioneSulDatabase = GUID_NULLO
                        SIDPostazionePostazioneSulDatabase = GUID_NULLO
                        ' On no match, the type is set to GUID_POSTAZIONE_PREDEFINITA rather than
                        ' GUID_NULLO. The caller therefore gets a usable default type for a
                        ' workstation it may go on to create.
                        SIDTipoPostazioneSulDatabase = GUID_POSTAZIONE_PREDEFINITA

                    End If
                    .Close()
                    DRDatabase = Nothing
                End With
            End If

            Connessione.Close()
        End If

        Return (EsistePostazione)
    End Function


    ''' <summary>
    ''' Reports whether the room identified by organization, area, site, building, floor and room
    ''' exists in Rooms. For the system area it answers True without querying. A connection or query
    ''' failure returns False.
    ''' </summary>
    Public Function RoomEsattaPresenteNelDatabase(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid) As Boolean
        Dim EsisteRoom As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DRDatabase As SqlDataReader = Nothing
        Dim ErroreInFunzione As Boolean = False
        Dim StringaSQL As String = ""

        If SIDAreaSulFileDiInput = GUID_SISTEMA Then
            EsisteRoom = True
        Else
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

            Try
                Connessione.Open()
            Catch excpErroreDiConnessioneAlDatabase As Exception
                ErroreInFunzione = True
                MsgBox(excpErroreDiConnessioneAlDatabase.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If ErroreInFunzione = False Then
                ' count(*) always returns exactly one row, even when nothing matches. The result
                ' therefore comes from the count value, not from whether the reader has rows.
                StringaSQL = "Select count(*)"
                StringaSQL = StringaSQL & " from Rooms"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"

                Comando = New SqlCommand(StringaSQL, Connessione)

                Try
                    DRDatabase = Comando.ExecuteReader()
                Catch excpErroreDiCaricamentoDati As Exception
                    ErroreInFunzione = True
                    MsgBox(excpErroreDiCaricamentoDati.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If ErroreInFunzione = False Then
                    With DRDatabase
                        If .HasRows = True Then
                            .Read()
                            ' Only a count of exactly 1 counts as existing. For example, 0
                            ' matching rows gives False, and so would 2 duplicate rooms.
                            If .GetInt32(0) = 1 Then
                                EsisteRoom = True
                            Else
                                EsisteRoom = False
                            End If
                        End If
                        .Close()
                        DRDatabase = Nothing
                    End With
                End If


                ' This Close is reached both after a successful read and after a failed
                ' ExecuteReader. It is not reached when Open itself failed, because then no
                ' connection is open.
                Connessione.Close()
            End If
        End If

        Return (EsisteRoom)
    End Function

#End Region

End Class

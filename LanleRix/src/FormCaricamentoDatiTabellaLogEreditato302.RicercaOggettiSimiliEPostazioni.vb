' Four lookups against a SQL Server database check whether a piece of hardware or a workstation
' (Postazioni row) read from input already exists. Each call builds its own connection from the
' server name, database name and connect timeout, runs one SELECT, reads at most the first row
' into the ByRef arguments, and returns whether a row was found. The two hardware lookups match on
' any identifying attribute: NetBIOS name together with domain or workgroup, serial number,
' Matricola, MAC address or UUID. One is limited to an exact location path and the other covers
' the whole organization. The two workstation lookups match on a trimmed, upper-cased description,
' either inside one room or across the organization. Connection or query errors are shown in a
' message box and make the function return False; calls share no state and can run in any order.
Imports LanleRix.ModuloInizio
Imports LanleRix.StoredProcedures
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits LanleRix.FormMDIChildGenerico

    ''' <summary>
    ''' Looks for a Hardware row at the exact location given by the organization, area, site,
    ''' building, floor, room and workstation GUIDs that shares at least one identifying attribute
    ''' with the ByRef strings and the UUID passed in. Those ByRef strings are search keys on entry
    ''' and results on exit: on a match they are overwritten with the stored, trimmed values, and on
    ''' no match they are reset to empty strings or GUID_NULLO.
    ''' </summary>
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByVal SIDPostazioneSulFileDiInput As Guid, ByRef SIDHardwareSulDatabase As Guid, ByRef EreditaProprietarioDaPostazioneSulDatabase As Boolean, ByRef SIDPostazioneProprietarioSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef IndirizzoMACSulDatabase As String, ByVal UUIDSulDatabase As Guid) As Boolean
        Dim IndiceDato As Integer
        ' Stays False on every path except the one that reads a row, so a failed open or a failed
        ' query looks like "not found" to the caller.
        Dim OggettoSIMILEPresenteInPostazioneEsatta As Boolean = False
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim ErroreInQuery As Boolean = False
        Dim StringaQuery As String = ""
        Dim FiltroQuery As String = ""

        ' VB's Trim turns Nothing into an empty string, so null and blank keys count the same. If
        ' no key is given, the method returns False without opening a connection and leaves the
        ' ByRef arguments as they were; an empty FiltroQuery would otherwise produce the clause
        ' "and ()".
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Or UUIDSulDatabase <> GUID_NULLO Then

            FiltroQuery = ""

            ' The NetBIOS name only counts together with the domain or workgroup, and both must
            ' match. A blank DominioWorkgroupSulDatabase is still compared, as an empty string, so
            ' it then matches only rows whose stored domain is also empty.
            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                FiltroQuery = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If

            ' Each further key is joined with " or ", so a row qualifies when any single key
            ' matches. SQL evaluates and before or, so the NetBIOS pair stays grouped. Example:
            ' NetBIOS "PC01" and serial "X1" give the domain and NetBIOS comparisons joined by
            ' and, followed by or and the serial comparison.
            If Trim(SerialNumberSulDatabase) <> "" Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If
            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "upper(Hardware.Matricola) = upper(@Matricola)"
            End If

            ' The MAC address is compared as text after upper-casing on both sides, so the same
            ' address in lower case still matches, but a different separator style does not.
            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If

            ' The UUID is the only key written into the SQL text rather than passed as a
            ' parameter. It is compared without upper(), because Guid.ToString always yields the
            ' same lower-case hyphenated format.
            If UUIDSulDatabase <> GUID_NULLO Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "Hardware.UUID = '" & UUIDSulDatabase.ToString & "'"
            End If

            ' The connection string comes from LogiXSP_internal.StringaConnessione for this server
            ' and database, and SqlConnectionStringBuilder overrides only the connect timeout,
            ' which is in seconds.
            MyConnection = New SqlConnection((New SqlClient.SqlConnectionStringBuilder(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase)) With {.ConnectTimeout = ConnectionTimeOut}).ConnectionString)
            ' A failed open is reported to the user and skips everything else, so the function
            ' returns False and the ByRef arguments keep their input values.
            Try
                MyConnection.Open()
            Catch objException As Exception
                ErroreInQuery = True
                MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreInQuery Then
                ' The order of this select list fixes the ordinals read below: SIDHardware is 0,
                ' EreditaProprietarioDaPostazione is 1 and UUID is 8. Adding or moving a column
                ' means moving the reads as well.
                StringaQuery = "Select Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario,"
                StringaQuery = StringaQuery & " Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC, Hardware.UUID"
                StringaQuery = StringaQuery & " from Hardware"
                StringaQuery = StringaQuery & " inner join Postazioni"
                ' The join on organization and workstation links each Hardware row to its
                ' Postazioni row, so the where clause can filter on the location path stored in
                ' Postazioni.
                StringaQuery = StringaQuery & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StringaQuery = StringaQuery & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                StringaQuery = StringaQuery & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and Postazioni.SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and Postazioni.SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and Postazioni.SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and Postazioni.SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and Postazioni.SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and Postazioni.SIDPostazione = '" & SIDPostazioneSulFileDiInput.ToString & "'"
                ' The parentheses keep FiltroQuery's or-chain inside the location conditions.
                ' Without them, a single matching key would return hardware from any location.
                StringaQuery = StringaQuery & "   and (" & FiltroQuery & ")"
                MyCommand = New SqlCommand(StringaQuery, MyConnection)
                ' All five parameters are added every time, even those FiltroQuery does not use.
                ' If(..., "") sends an empty string in place of Nothing, so every parameter has a
                ' value.
                MyCommand.Parameters.Add("@DominioWorkgroup", SqlDbType.VarChar).Value = If(DominioWorkgroupSulDatabase, "")
                MyCommand.Parameters.Add("@NomeNetBIOS", SqlDbType.VarChar).Value = If(NomeNetBIOSSulDatabase, "")
                MyCommand.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = If(SerialNumberSulDatabase, "")
                MyCommand.Parameters.Add("@Matricola", SqlDbType.VarChar).Value = If(MatricolaSulDatabase, "")
                MyCommand.Parameters.Add("@IndirizzoMAC", SqlDbType.VarChar).Value = If(IndirizzoMACSulDatabase, "")
                Try
                    ' If the query fails, the reader stays Nothing and ErroreInQuery skips the
                    ' reading block, but the connection is still closed after it.
                    MyReader = MyCommand.ExecuteReader()
                Catch objException As Exception
                    ErroreInQuery = True
                    MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not ErroreInQuery Then
                    With MyReader
                        ' Only the first row is read. With several matching rows and no order by,
                        ' the server decides which one comes back.
                        If .HasRows Then
                            .Read()
                            OggettoSIMILEPresenteInPostazioneEsatta = True
                            ' IndiceDato walks the columns in select-list order and advances one
                            ' step per field.
                            IndiceDato = 0
                            SIDHardwareSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            EreditaProprietarioDaPostazioneSulDatabase = .GetBoolean(IndiceDato)
                            IndiceDato += 1
                            SIDPostazioneProprietarioSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            ' Stored strings are trimmed before being handed back, so a caller can
                            ' compare them directly with trimmed input.
                            SerialNumberSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            MatricolaSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            IndirizzoMACSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            UUIDSulDatabase = .GetGuid(IndiceDato)
                        Else
                            ' No match resets every output to an empty string or GUID_NULLO. The
                            ' one exception is EreditaProprietarioDaPostazioneSulDatabase, which
                            ' becomes True.
                            OggettoSIMILEPresenteInPostazioneEsatta = False
                            SIDHardwareSulDatabase = GUID_NULLO
                            EreditaProprietarioDaPostazioneSulDatabase = True
                            SIDPostazioneProprietarioSulDatabase = GUID_NULLO
                            SerialNumberSulDatabase = ""
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            IndirizzoMACSulDatabase = ""
                            UUIDSulDatabase = GUID_NULLO
                        End If
                        .Close()
                    End With
                End If
                MyConnection.Close()
            End If
        Else
            ' Reached only when no key was supplied. No connection was opened and the ByRef
            ' arguments keep what the caller passed.
            OggettoSIMILEPresenteInPostazioneEsatta = False
        End If

        Return OggettoSIMILEPresenteInPostazioneEsatta
    End Function

    ''' <summary>
    ''' Runs the same attribute search but limits it only by organization, so matching hardware at
    ''' any location qualifies. On a match it also returns that row's area, site, building, floor,
    ''' room and workstation GUIDs. Here UUIDSulDatabase is ByRef, so the caller receives the stored
    ''' UUID as well.
    ''' </summary>
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneOggettoSulFileDiInput As Guid, ByRef SIDAreaOggettoSulDatabase As Guid, ByRef SIDSitoOggettoSulDatabase As Guid, ByRef SIDBuildingOggettoSulDatabase As Guid, ByRef SIDPianoOggettoSulDatabase As Guid, ByRef SIDRoomOggettoSulDatabase As Guid, ByRef SIDPostazioneOggettoSulDatabase As Guid, ByRef SIDHardwareOggettoSulDatabase As Guid, ByRef EreditaPropritarioDaPostazioneSulDatabase As Boolean, ByRef SIDPostazioneProprietarioSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef IndirizzoMACSulDatabase As String, ByRef UUIDSulDatabase As Guid) As Boolean
        Dim IndiceDato As Integer
        Dim OggettoSIMILEPresenteInPostazioneDiversa As Boolean = False
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim ErroreInQuery As Boolean = False
        Dim StringaQuery As String = ""
        Dim FiltroQuery As String = ""

        ' Same gate as the exact-location lookup: with every key empty it returns False, queries
        ' nothing and changes no output.
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Or UUIDSulDatabase <> GUID_NULLO Then

            FiltroQuery = ""

            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                ' The filter is built exactly as in
                ' OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta. Any change to the matching
                ' rules must be made in both functions, or the two lookups will disagree on what
                ' counts as the same object.
                FiltroQuery = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If

            If Trim(SerialNumberSulDatabase) <> "" Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If

            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "upper(Hardware.Matricola) = upper(@Matricola)"
            End If

            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If

            If UUIDSulDatabase <> GUID_NULLO Then
                If Trim(FiltroQuery) <> "" Then
                    FiltroQuery = FiltroQuery & " or "
                End If
                FiltroQuery = FiltroQuery & "Hardware.UUID = '" & UUIDSulDatabase.ToString & "'"
            End If

            ' Each call opens its own connection and closes it before returning, so no connection
            ' is shared with the other lookups.
            MyConnection = New SqlConnection((New SqlClient.SqlConnectionStringBuilder(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase)) With {.ConnectTimeout = ConnectionTimeOut}).ConnectionString)
            Try
                MyConnection.Open()
            Catch objException As Exception
                ErroreInQuery = True
                MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreInQuery Then
                ' Location columns come from Postazioni, except the workstation GUID, which is
                ' read from Hardware; the join makes it equal to Postazioni.SIDPostazione.
                ' Ordinals run from SIDArea at 0 through SIDPostazione at 5, SIDHardware at 6, up
                ' to UUID at 14.
                StringaQuery = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPOstazione,"
                StringaQuery = StringaQuery & " Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario,"
                StringaQuery = StringaQuery & " Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC, Hardware.UUID"
                StringaQuery = StringaQuery & " from Hardware"
                StringaQuery = StringaQuery & " inner join Postazioni"
                StringaQuery = StringaQuery & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StringaQuery = StringaQuery & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' This filters on Hardware.SIDOrganizzazione. Because the join equates it with
                ' Postazioni.SIDOrganizzazione, the result is the same as filtering on the
                ' workstation's organization.
                StringaQuery = StringaQuery & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazioneOggettoSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and (" & FiltroQuery & ")"
                MyCommand = New SqlCommand(StringaQuery, MyConnection)
                MyCommand.Parameters.Add("@DominioWorkgroup", SqlDbType.VarChar).Value = If(DominioWorkgroupSulDatabase, "")
                MyCommand.Parameters.Add("@NomeNetBIOS", SqlDbType.VarChar).Value = If(NomeNetBIOSSulDatabase, "")
                MyCommand.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = If(SerialNumberSulDatabase, "")
                MyCommand.Parameters.Add("@Matricola", SqlDbType.VarChar).Value = If(MatricolaSulDatabase, "")
                MyCommand.Parameters.Add("@IndirizzoMAC", SqlDbType.VarChar).Value = If(IndirizzoMACSulDatabase, "")
                Try
                    MyReader = MyCommand.ExecuteReader()
                Catch objException As Exception
                    ErroreInQuery = True
                    MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not ErroreInQuery Then
                    With MyReader
                        If .HasRows Then
                            ' Only the first row is read. If the same attributes match hardware at
                            ' two workstations, the location returned is whichever row the server
                            ' yields first.
                            .Read()
                            OggettoSIMILEPresenteInPostazioneDiversa = True
                            IndiceDato = 0
                            ' Fifteen reads follow in select-list order, from the six location
                            ' GUIDs through the hardware fields to the UUID.
                            SIDAreaOggettoSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDSitoOggettoSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDBuildingOggettoSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDPianoOggettoSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDRoomOggettoSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDPostazioneOggettoSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDHardwareOggettoSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            EreditaPropritarioDaPostazioneSulDatabase = .GetBoolean(IndiceDato)
                            IndiceDato += 1
                            SIDPostazioneProprietarioSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SerialNumberSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            MatricolaSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            IndirizzoMACSulDatabase = Trim(.GetString(IndiceDato))
                            IndiceDato += 1
                            UUIDSulDatabase = .GetGuid(IndiceDato)
                        Else
                            ' No match clears the location outputs as well as the hardware ones,
                            ' so a caller testing them against GUID_NULLO sees "no location".
                            OggettoSIMILEPresenteInPostazioneDiversa = False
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
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            IndirizzoMACSulDatabase = ""
                            UUIDSulDatabase = GUID_NULLO
                        End If
                        .Close()
                    End With
                End If
                MyConnection.Close()
            End If
        Else
            OggettoSIMILEPresenteInPostazioneDiversa = False
        End If

        Return OggettoSIMILEPresenteInPostazioneDiversa
    End Function

    ''' <summary>
    ''' Checks whether the given room already holds a workstation with this description, comparing
    ''' after trimming and upper-casing both sides. On a match it returns that workstation's GUID,
    ''' its Contenitore and AttivaAssistenza flags, and its contract, priority, coverage and support
    ''' group GUIDs.
    ''' </summary>
    Public Function PostazioneEsattaPresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByRef SIDPostazioneSulDatabase As Guid, ByVal DescrizionePostazioneSulFileDiInput As String, ByRef ContenitorePostazioneSulDatabase As Boolean, ByRef AttivaAssistenzaPostazioneSulDatabase As Boolean, ByRef SIDContrattoPostazioneSulDatabase As Guid, ByRef SIDPrioritàPostazioneSulDatabase As Guid, ByRef SIDCoperturaPostazioneSulDatabase As Guid, ByRef SIDGruppoSupportoPostazioneSulDatabase As Guid) As Boolean
        Dim IndiceDato As Integer
        Dim PostazioneEsattaPresente As Boolean = False
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim ErroreInQuery As Boolean = False
        Dim StringaQuery As String = ""

        If SIDAreaSulFileDiInput = GUID_SISTEMA Then 'È un sistema di TERZI, quindi non lo tocco nemmeno
            ' It returns True without querying and leaves every ByRef output exactly as the caller
            ' passed it.
            PostazioneEsattaPresente = True
        Else
            MyConnection = New SqlConnection((New SqlClient.SqlConnectionStringBuilder(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase)) With {.ConnectTimeout = ConnectionTimeOut}).ConnectionString)
            Try
                MyConnection.Open()
            Catch objException As Exception
                ErroreInQuery = True
                MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            ' Reached only after a successful open. A failed open leaves PostazioneEsattaPresente
            ' False and the outputs unchanged.
            If Not ErroreInQuery Then
                StringaQuery = "Select SIDPostazione, Contenitore, AttivaAssistenza, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto"
                StringaQuery = StringaQuery & " from Postazioni"
                StringaQuery = StringaQuery & " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                StringaQuery = StringaQuery & "   and SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
                ' Both sides are normalized: the column with ltrim(rtrim(upper(...))) in SQL, and
                ' the parameter with UCase(Trim(...)). Example: input "  Ufficio 3 " becomes
                ' "UFFICIO 3" and matches a stored " ufficio 3". Inner spaces are not collapsed,
                ' so "Ufficio  3" with two spaces does not match.
                StringaQuery = StringaQuery & "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"
                MyCommand = New SqlCommand(StringaQuery, MyConnection)
                MyCommand.Parameters.Add("@DescrizionePostazione", SqlDbType.VarChar).Value = UCase(Trim(DescrizionePostazioneSulFileDiInput))
                Try
                    MyReader = MyCommand.ExecuteReader()
                Catch objException As Exception
                    ErroreInQuery = True
                    MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not ErroreInQuery Then
                    With MyReader
                        If .HasRows Then
                            .Read()
                            PostazioneEsattaPresente = True
                            IndiceDato = 0
                            ' Ordinals follow the select list: SIDPostazione 0, Contenitore 1,
                            ' AttivaAssistenza 2, then the four service GUIDs at 3 to 6.
                            SIDPostazioneSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            ContenitorePostazioneSulDatabase = .GetBoolean(IndiceDato)
                            IndiceDato += 1
                            AttivaAssistenzaPostazioneSulDatabase = .GetBoolean(IndiceDato)
                            IndiceDato += 1
                            SIDContrattoPostazioneSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDPrioritàPostazioneSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDCoperturaPostazioneSulDatabase = .GetGuid(IndiceDato)
                            IndiceDato += 1
                            SIDGruppoSupportoPostazioneSulDatabase = .GetGuid(IndiceDato)
                        Else
                            ' No match sets both flags to False and every GUID to GUID_NULLO. A
                            ' query error skips this block and leaves the outputs untouched.
                            PostazioneEsattaPresente = False
                            SIDPostazioneSulDatabase = GUID_NULLO
                            ContenitorePostazioneSulDatabase = False
                            AttivaAssistenzaPostazioneSulDatabase = False
                            SIDContrattoPostazioneSulDatabase = GUID_NULLO
                            SIDPrioritàPostazioneSulDatabase = GUID_NULLO
                            SIDCoperturaPostazioneSulDatabase = GUID_NULLO
                            SIDGruppoSupportoPostazioneSulDatabase = GUID_NULLO
                        End If
                        .Close()
                    End With
                End If
                MyConnection.Close()
            End If
        End If

        Return PostazioneEsattaPresente
    End Function

    ''' <summary>
    ''' Looks for a workstation with this normalized description anywhere in the organization. On a
    ''' match it returns the workstation's full location path together with its flags and service
    ''' GUIDs. Unlike the exact variant, it has no GUID_SISTEMA shortcut, so it always opens a
    ''' connection.
    ''' </summary>
    Public Function PostazioneSimilePresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByRef SIDAreaPostazioneSulDatabase As Guid, ByRef SIDSitoPostazioneSulDatabase As Guid, ByRef SIDBuildingPostazioneSulDatabase As Guid, ByRef SIDPianoPostazioneSulDatabase As Guid, ByRef SIDRoomPostazioneSulDatabase As Guid, ByRef SIDPostazionePostazioneSulDatabase As Guid, ByVal DescrizionePostazione As String, ByRef ContenitoreSulDatabase As Boolean, ByRef AttivaAssistenzaSulDatabase As Boolean, ByRef SIDContrattoPostazioneSulDatabase As Guid, ByRef SIDPrioritàPostazioneSulDatabase As Guid, ByRef SIDCoperturaPostazioneSulDatabase As Guid, ByRef SIDGruppoSupportoPostazioneSulDatabase As Guid) As Boolean
        Dim IndiceDato As Integer
        Dim PostazioneSimilePresenteNelDatabase As Boolean = False
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim ErroreInQuery As Boolean = False
        Dim StringaQuery As String = ""

        MyConnection = New SqlConnection((New SqlClient.SqlConnectionStringBuilder(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase)) With {.ConnectTimeout = ConnectionTimeOut}).ConnectionString)
        Try
            MyConnection.Open()
        Catch objException As Exception
            ErroreInQuery = True
            MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErroreInQuery Then
            StringaQuery = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore, AttivaAssistenza, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto"
            StringaQuery = StringaQuery & " from Postazioni"
            StringaQuery = StringaQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' This uses the same description normalization as
            ' PostazioneEsattaPresenteNelDatabasePerDescrizione, so the two lookups agree on which
            ' descriptions are equal.
            StringaQuery = StringaQuery & "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"
            MyCommand = New SqlCommand(StringaQuery, MyConnection)
            ' Trim also turns a Nothing description into an empty string, which then matches
            ' workstations whose stored description is blank or only spaces.
            MyCommand.Parameters.Add("@DescrizionePostazione", SqlDbType.VarChar).Value = UCase(Trim(DescrizionePostazione))
            Try
                MyReader = MyCommand.ExecuteReader()
            Catch objException As Exception
                ErroreInQuery = True
                MsgBox(objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreInQuery Then
                With MyReader
                    If .HasRows Then
                        ' Only the first matching workstation is read. Two rooms holding the same
                        ' description give whichever row the server returns first.
                        .Read()
                        PostazioneSimilePresenteNelDatabase = True
                        IndiceDato = 0
                        ' The first two fields are read through IndiceDato and the rest by literal
                        ' ordinals 2 to 11. Both follow the select-list order, from SIDArea at 0
                        ' to SIDGruppoSupporto at 11. Reordering the select list means updating
                        ' the literals, because the later IndiceDato increments do not affect
                        ' which column is read.
                        SIDAreaPostazioneSulDatabase = .GetGuid(IndiceDato)
                        IndiceDato += 1
                        SIDSitoPostazioneSulDatabase = .GetGuid(IndiceDato)
                        IndiceDato += 1
                        SIDBuildingPostazioneSulDatabase = .GetGuid(2)
                        IndiceDato += 1
                        SIDPianoPostazioneSulDatabase = .GetGuid(3)
                        IndiceDato += 1
                        SIDRoomPostazioneSulDatabase = .GetGuid(4)
                        IndiceDato += 1
                        SIDPostazionePostazioneSulDatabase = .GetGuid(5)
                        IndiceDato += 1
                        ' Contenitore and AttivaAssistenza, at ordinals 6 and 7, are the only
                        ' columns read with GetBoolean; every other read is a Guid.
                        ContenitoreSulDatabase = .GetBoolean(6)
                        IndiceDato += 1
                        AttivaAssistenzaSulDatabase = .GetBoolean(7)
                        IndiceDato += 1
                        SIDContrattoPostazioneSulDatabase = .GetGuid(8)
                        IndiceDato += 1
                        SIDPrioritàPostazioneSulDatabase = .GetGuid(9)
                        IndiceDato += 1
                        SIDCoperturaPostazioneSulDatabase = .GetGuid(10)
                        IndiceDato += 1
                        SIDGruppoSupportoPostazioneSulDatabase = .GetGuid(11)
                    Else
                        ' No match gives the same reset as the exact lookup, extended to the six
                        ' location GUIDs.
                        PostazioneSimilePresenteNelDatabase = False
                        SIDAreaPostazioneSulDatabase = GUID_NULLO
                        SIDSitoPostazioneSulDatabase = GUID_NULLO
                        SIDBuildingPostazioneSulDatabase = GUID_NULLO
                        SIDPianoPostazioneSulDatabase = GUID_NULLO
                        SIDRoomPostazioneSulDatabase = GUID_NULLO
                        SIDPostazionePostazioneSulDatabase = GUID_NULLO
                        ContenitoreSulDatabase = False
                        AttivaAssistenzaSulDatabase = False
                        SIDContrattoPostazioneSulDatabase = GUID_NULLO
                        SIDPrioritàPostazioneSulDatabase = GUID_NULLO
                        SIDCoperturaPostazioneSulDatabase = GUID_NULLO
                        SIDGruppoSupportoPostazioneSulDatabase = GUID_NULLO
                    End If
                    .Close()
                End With
            End If
            ' This runs whether or not the query succeeded. The reader is closed first only on
            ' success, because on failure it was never created.
            MyConnection.Close()
        End If

        Return PostazioneSimilePresenteNelDatabase
    End Function

End Class

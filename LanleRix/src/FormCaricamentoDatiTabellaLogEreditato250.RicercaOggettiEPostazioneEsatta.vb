' Looks up hardware records and workstations in the SQL Server database to tell whether an object
' read from an input file already exists, either at the exact location given by its area, site,
' building, floor, room and workstation identifiers or anywhere in the same organization. Each of
' the five functions opens its own connection and builds a query. The hardware lookups join
' Hardware to Postazioni on organization and workstation, write identifier GUIDs into the SQL text
' as quoted literals and pass text values as parameters compared case-insensitively. Results come
' back through ByRef arguments taken from the first returned row, and the Boolean result says
' whether any row matched. Connection or query errors are shown in a message box and make the
' function return False with its ByRef outputs left as they were.
Imports System.Data.SqlClient
Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Requires the serial number, matricola, domain/workgroup, NetBIOS name and MAC address all to
    ''' match, plus the full location chain. On a match SIDHardwareOggettoSulDatabase receives the
    ''' hardware id. With no match it is set to ModuloInizio.GUID_NULLO, and on an error it is left
    ''' untouched.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByVal SIDPostazioneSulFileDiInput As Guid, ByRef SIDHardwareOggettoSulDatabase As Guid, ByVal SerialNumberSulFileDiInput As String, ByVal MatricolaSulFileDiInput As String, ByVal DominioWorkgroupSulFileDiInput As String, ByVal NomeNetBIOSSulFileDiInput As String, ByVal IndirizzoMACSulFileDiInput As String) As Boolean

        Dim Ris As Boolean = False
        Dim ConnessioneAlDB As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim EventualeErrore As Boolean = False
        Dim Query As String = ""

        ' LibSP is used here only to build the connection string, from the values
        ' ConnectionTimeOut_internal, NomeServer_internal and NomeDataBase_internal.
        Dim LibSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ConnessioneAlDB = New SqlConnection(LibSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' An open failure is reported to the user and skips the whole query block. The function
        ' then returns False, and Close is not called on a connection that never opened.
        Try
            ConnessioneAlDB.Open()
        Catch ex As Exception
            EventualeErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If EventualeErrore = False Then

            ' Joining on both organization and workstation ties each hardware row to its own
            ' workstation, so the location filters on Postazioni apply to where that hardware
            ' actually sits.
            Query = "Select Hardware.SIDHardware"
            Query = Query & " from Hardware"
            Query = Query & " inner join Postazioni"
            Query = Query & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Query = Query & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            ' Guid.ToString gives the hyphenated 36-character form, which is written into the SQL
            ' text inside quotes and compared against the stored identifier columns.
            Query = Query & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
            Query = Query & "   and Postazioni.SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
            Query = Query & "   and Postazioni.SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
            Query = Query & "   and Postazioni.SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
            Query = Query & "   and Postazioni.SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
            Query = Query & "   and Postazioni.SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
            Query = Query & "   and Hardware.SIDPostazione = '" & SIDPostazioneSulFileDiInput.ToString & "'"
            ' Applying upper() to both sides makes each comparison case-insensitive whatever the
            ' column collation, so 'ab12' in the file matches 'AB12' stored. A NULL column never
            ' satisfies an equality, so a record with any of these five fields NULL is not found
            ' by this query.
            Query = Query & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Query = Query & "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Query = Query & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkgroup)"
            Query = Query & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Query = Query & "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"

            Comando = New SqlCommand(Query, ConnessioneAlDB)
            ' A Nothing argument is sent as an empty string, so it matches only stored empty
            ' values, not NULLs.
            Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))

            ' If execution fails, the reader stays Nothing and the flag skips the With block. The
            ' connection is still closed afterwards.
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                EventualeErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If EventualeErrore = False Then
                With Lettore
                    ' Only the first row is read. If several hardware records match, which one
                    ' comes back is not fixed, because the query has no ORDER BY.
                    If .HasRows = True Then
                        .Read()
                        Ris = True
                        SIDHardwareOggettoSulDatabase = .GetGuid(0)
                    Else
                        Ris = False
                        SIDHardwareOggettoSulDatabase = ModuloInizio.GUID_NULLO
                    End If
                    .Close()
                End With
            End If

            ' Sits outside the reader branch, so the connection is released whether or not
            ' execution succeeded.
            ConnessioneAlDB.Close()

        End If

        Return Ris
    End Function


    ''' <summary>
    ''' Uses the same five-field exact match as OggettoESATTOPresenteNelDatabaseInPostazioneEsatta
    ''' but filters only by organization. It therefore finds the object at any workstation and
    ''' returns its whole location chain together with the hardware id.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByRef SIDAreaSulDatabase As Guid, ByRef SIDSitoSulDatabase As Guid, ByRef SIDBuildingSulDatabase As Guid, ByRef SIDPianoSulDatabase As Guid, ByRef SIDRoomSulDatabase As Guid, ByRef SIDPostazioneSulDatabase As Guid, ByRef SIDHardwareOggettoSulDatabase As Guid, ByVal SerialNumberSulFileDiInput As String, ByVal MatricolaSulFileDiInput As String, ByVal DominioWorkgroupSulFileDiInput As String, ByVal NomeNetBIOSSulFileDiInput As String, ByVal IndirizzoMACSulFileDiInput As String) As Boolean

        Dim Ris As Boolean = False
        Dim ConnessioneAlDB As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim EventualeErrore As Boolean = False
        Dim Query As String = ""

        Dim Conta As Integer

        Dim LibSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ConnessioneAlDB = New SqlConnection(LibSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ConnessioneAlDB.Open()
        Catch ex As Exception
            EventualeErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If EventualeErrore = False Then

            ' The column order here fixes the ordinals read below: 0 area, 1 site, 2 building, 3
            ' floor, 4 room, 5 workstation, 6 hardware. Adding or moving a column means changing
            ' every Conta step.
            Query = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding," & _
                    " Postazioni.SIDPiano, Postazioni.SIDRoom," & _
                    " Hardware.SIDPostazione, Hardware.SIDHardware"
            Query = Query & " from Hardware"
            Query = Query & " inner join Postazioni"
            Query = Query & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Query = Query & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Query = Query & " where Hardware.SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Query = Query & "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Query = Query & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkgroup)"
            Query = Query & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Query = Query & "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"

            Comando = New SqlCommand(Query, ConnessioneAlDB)
            Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))

            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                EventualeErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If EventualeErrore = False Then
                With Lettore
                    If .HasRows = True Then
                        .Read()
                        Ris = True
                        ' Conta walks the ordinals in SELECT order, so the seven GetGuid calls map
                        ' to columns 0 through 6.
                        Conta = 0
                        SIDAreaSulDatabase = .GetGuid(Conta)
                        Conta = Conta + 1
                        SIDSitoSulDatabase = .GetGuid(Conta)
                        Conta = Conta + 1
                        SIDBuildingSulDatabase = .GetGuid(Conta)
                        Conta = Conta + 1
                        SIDPianoSulDatabase = .GetGuid(Conta)
                        Conta = Conta + 1
                        SIDRoomSulDatabase = .GetGuid(Conta)
                        Conta = Conta + 1
                        SIDPostazioneSulDatabase = .GetGuid(Conta)
                        Conta = Conta + 1
                        SIDHardwareOggettoSulDatabase = .GetGuid(Conta)
                    Else
                        ' With no match every location output is reset to GUID_NULLO, so values
                        ' the caller passed in do not survive and look like a real location.
                        Ris = False
                        SIDAreaSulDatabase = ModuloInizio.GUID_NULLO
                        SIDSitoSulDatabase = ModuloInizio.GUID_NULLO
                        SIDBuildingSulDatabase = ModuloInizio.GUID_NULLO
                        SIDPianoSulDatabase = ModuloInizio.GUID_NULLO
                        SIDRoomSulDatabase = ModuloInizio.GUID_NULLO
                        SIDPostazioneSulDatabase = ModuloInizio.GUID_NULLO
                        SIDHardwareOggettoSulDatabase = ModuloInizio.GUID_NULLO
                    End If
                    .Close()
                End With
            End If

            ConnessioneAlDB.Close()

        End If

        Return Ris

    End Function


    ''' <summary>
    ''' Looks for a looser match at one exact workstation: any record there that shares the NetBIOS
    ''' name (in the same domain/workgroup), the serial number, the matricola or the MAC address.
    ''' The String ByRef arguments are both inputs and outputs. Their incoming values are the search
    ''' keys, and on a match they are overwritten with the trimmed values stored on the found
    ''' record, which may differ from the input in fields that did not drive the match.
    ''' </summary>
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByVal SIDPostazioneSulFileDiInput As Guid, ByRef SIDHardwareSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef IndirizzoMACSulDatabase As String) As Boolean

        Dim Ris As Boolean = False
        Dim ConnessioneAlDB As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim EventualeErrore As Boolean = False
        Dim Query As String = ""
        Dim StringaSIMILE As String = ""

        Dim Conta As Integer

        Dim LibSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' At least one of the four keys must be non-blank, otherwise no OR clause could be built.
        ' In that case no connection is opened and the function returns False, leaving all outputs
        ' as passed. Domain/workgroup alone is not enough, because it is only used together with
        ' the NetBIOS name. VB Trim treats Nothing as empty, so a Nothing key counts as blank.
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Then

            StringaSIMILE = ""

            ' The NetBIOS clause is ANDed with domain/workgroup, so the same machine name in a
            ' different domain does not match. If DominioWorkgroupSulDatabase is blank, only
            ' records with an empty domain match this pair.
            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                StringaSIMILE = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup)" & " and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If

            ' Each later clause is joined with ' or ' only when something is already present,
            ' which prevents a leading or. Example: NetBIOS 'PC01', serial blank, matricola 'M7',
            ' MAC blank gives the domain and NetBIOS clauses ANDed, then ' or ', then the
            ' matricola clause. SQL evaluates AND before OR, so the domain/NetBIOS pair stays
            ' grouped.
            If Trim(SerialNumberSulDatabase) <> "" Then
                If Trim(StringaSIMILE) <> "" Then
                    StringaSIMILE = StringaSIMILE & " or "
                End If
                StringaSIMILE = StringaSIMILE & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If

            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(StringaSIMILE) <> "" Then
                    StringaSIMILE = StringaSIMILE & " or "
                End If
                StringaSIMILE = StringaSIMILE & "upper(Hardware.Matricola) = upper(@Matricola)"
            End If

            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(StringaSIMILE) <> "" Then
                    StringaSIMILE = StringaSIMILE & " or "
                End If
                StringaSIMILE = StringaSIMILE & "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If

            ' The connection is created only after the guard, so the blank-key path never touches
            ' the database.
            ConnessioneAlDB = New SqlConnection(LibSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                ConnessioneAlDB.Open()
            Catch ex As Exception
                EventualeErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If EventualeErrore = False Then

                Query = "Select Hardware.SIDHardware," & _
                        " Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC"
                Query = Query & " from Hardware"
                Query = Query & " inner join Postazioni"
                Query = Query & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Query = Query & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' Filtering on Postazioni columns here gives the same rows as filtering on
                ' Hardware, because the join already equates organization and workstation in both
                ' tables.
                Query = Query & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                Query = Query & "   and Postazioni.SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                Query = Query & "   and Postazioni.SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                Query = Query & "   and Postazioni.SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                Query = Query & "   and Postazioni.SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                Query = Query & "   and Postazioni.SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
                Query = Query & "   and Postazioni.SIDPostazione = '" & SIDPostazioneSulFileDiInput.ToString & "'"
                ' The parentheses keep the OR alternatives inside the location filter. Without
                ' them, a lone serial-number clause after an OR would match records at any
                ' workstation of any organization.
                Query = Query & "   and (" & StringaSIMILE & ")"

                Comando = New SqlCommand(Query, ConnessioneAlDB)
                ' All five parameters are always added, even those StringaSIMILE does not
                ' reference, so every combination of clauses finds its parameters bound.
                Comando.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, ""))
                Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulDatabase, ""))
                Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulDatabase, ""))
                Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulDatabase, ""))
                Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulDatabase, ""))

                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    EventualeErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If EventualeErrore = False Then
                    With Lettore
                        If .HasRows = True Then
                            ' Only the first matching row is used. With several candidates, for
                            ' example one matching by serial and another by MAC, the query does
                            ' not define which comes first.
                            .Read()
                            Ris = True
                            Conta = 0
                            SIDHardwareSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            ' Stored text values are trimmed before being handed back, so
                            ' surrounding spaces in the database do not reach the caller.
                            SerialNumberSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            MatricolaSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            IndirizzoMACSulDatabase = Trim(.GetString(Conta))
                        Else
                            ' A miss clears every output, including the incoming search keys, so
                            ' the caller's key values are gone after an unsuccessful search.
                            Ris = False
                            SIDHardwareSulDatabase = ModuloInizio.GUID_NULLO
                            SerialNumberSulDatabase = ""
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            IndirizzoMACSulDatabase = ""
                        End If
                        .Close()
                    End With
                End If

                ConnessioneAlDB.Close()

            End If

        Else
            Ris = False
        End If

        Return Ris

    End Function


    ''' <summary>
    ''' Applies the same similar-match rules as OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta
    ''' but limits the search only by organization, so a record sharing a key can be found at any
    ''' workstation. On a match, the full location chain, the hardware id and the stored identifying
    ''' fields all come back through the ByRef arguments.
    ''' </summary>
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazioneOggettoSulFileDiInput As Guid, ByRef SIDAreaOggettoSulDatabase As Guid, ByRef SIDSitoOggettoSulDatabase As Guid, ByRef SIDBuildingOggettoSulDatabase As Guid, ByRef SIDPianoOggettoSulDatabase As Guid, ByRef SIDRoomOggettoSulDatabase As Guid, ByRef SIDPostazioneOggettoSulDatabase As Guid, ByRef SIDHardwareOggettoSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef IndirizzoMACSulDatabase As String) As Boolean

        Dim Ris As Boolean = False
        Dim ConnessioneAlDB As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim EventualeErrore As Boolean = False
        Dim Query As String = ""
        Dim StringaSIMILE As String = ""

        Dim Conta As Integer

        Dim LibSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' This is the same guard as in the exact-workstation variant. With all four keys blank it
        ' returns False without querying and leaves every output as passed in.
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Then

            StringaSIMILE = ""

            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                StringaSIMILE = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup)" & " and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If

            If Trim(SerialNumberSulDatabase) <> "" Then
                If Trim(StringaSIMILE) <> "" Then
                    StringaSIMILE = StringaSIMILE & " or "
                End If
                StringaSIMILE = StringaSIMILE & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If

            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(StringaSIMILE) <> "" Then
                    StringaSIMILE = StringaSIMILE & " or "
                End If
                StringaSIMILE = StringaSIMILE & "upper(Hardware.Matricola) = upper(@Matricola)"
            End If

            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(StringaSIMILE) <> "" Then
                    StringaSIMILE = StringaSIMILE & " or "
                End If
                StringaSIMILE = StringaSIMILE & "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If

            ConnessioneAlDB = New SqlConnection(LibSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                ConnessioneAlDB.Open()
            Catch ex As Exception
                EventualeErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If EventualeErrore = False Then

                ' The twelve columns come in a fixed order. Ordinals 0-5 are the location chain
                ' ending with the workstation, 6 is the hardware id, and 7-11 are the text fields
                ' read with GetString.
                Query = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding," & _
                        " Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPOstazione,"
                Query = Query & " Hardware.SIDHardware, Hardware.SerialNumber, Hardware.Matricola," & _
                        " Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC"
                Query = Query & " from Hardware"
                Query = Query & " inner join Postazioni"
                Query = Query & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Query = Query & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                Query = Query & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazioneOggettoSulFileDiInput.ToString & "'"
                ' The parentheses bind every OR alternative to the organization filter, so a key
                ' match in another organization is not returned.
                Query = Query & "   and (" & StringaSIMILE & ")"

                Comando = New SqlCommand(Query, ConnessioneAlDB)
                Comando.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, ""))
                Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulDatabase, ""))
                Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulDatabase, ""))
                Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulDatabase, ""))
                Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulDatabase, ""))

                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    EventualeErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If EventualeErrore = False Then
                    With Lettore
                        If .HasRows = True Then
                            .Read()
                            Ris = True
                            ' Ordinal reads must follow the SELECT list exactly: GetGuid is used
                            ' for 0-6 and GetString for 7-11.
                            Conta = 0
                            SIDAreaOggettoSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            SIDSitoOggettoSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            SIDBuildingOggettoSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            SIDPianoOggettoSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            SIDRoomOggettoSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            SIDPostazioneOggettoSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            SIDHardwareOggettoSulDatabase = .GetGuid(Conta)
                            Conta = Conta + 1
                            SerialNumberSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            MatricolaSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(Conta))
                            Conta = Conta + 1
                            IndirizzoMACSulDatabase = Trim(.GetString(Conta))
                        Else
                            ' As in the exact-workstation variant, a miss overwrites the incoming
                            ' search keys with empty strings and the location outputs with
                            ' GUID_NULLO.
                            Ris = False
                            SIDAreaOggettoSulDatabase = ModuloInizio.GUID_NULLO
                            SIDSitoOggettoSulDatabase = ModuloInizio.GUID_NULLO
                            SIDBuildingOggettoSulDatabase = ModuloInizio.GUID_NULLO
                            SIDPianoOggettoSulDatabase = ModuloInizio.GUID_NULLO
                            SIDRoomOggettoSulDatabase = ModuloInizio.GUID_NULLO
                            SIDPostazioneOggettoSulDatabase = ModuloInizio.GUID_NULLO
                            SIDHardwareOggettoSulDatabase = ModuloInizio.GUID_NULLO
                            SerialNumberSulDatabase = ""
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            IndirizzoMACSulDatabase = ""
                        End If
                        .Close()
                    End With
                End If

                ConnessioneAlDB.Close()

            End If

        Else
            Ris = False
        End If

        Return Ris

    End Function


    ''' <summary>
    ''' Finds a workstation by its description within one room of the given location chain, ignoring
    ''' case and surrounding spaces on both sides. On a match SIDPostazioneSulDatabase gets the
    ''' workstation id, and with no match it gets GUID_NULLO.
    ''' </summary>
    Public Function PostazioneEsattaPresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByRef SIDPostazioneSulDatabase As Guid, ByVal DescrizionePostazioneSulFileDiInput As String) As Boolean

        Dim Ris As Boolean = False
        Dim ConnessioneAlDB As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim EventualeErrore As Boolean = False
        Dim Query As String = ""

        Dim Conta As Integer

        Dim LibSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' When the area is ModuloInizio.GUID_SISTEMA, the function reports True at once without
        ' querying, and SIDPostazioneSulDatabase keeps whatever value the caller passed in.
        If SIDAreaSulFileDiInput = ModuloInizio.GUID_SISTEMA Then

            Ris = True

        Else

            ConnessioneAlDB = New SqlConnection(LibSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                ConnessioneAlDB.Open()
            Catch ex As Exception
                EventualeErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If EventualeErrore = False Then

                Query = "Select SIDPostazione"
                Query = Query & " from Postazioni"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                Query = Query & "   and SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                Query = Query & "   and SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                Query = Query & "   and SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
                ' The column side is trimmed and upper-cased in SQL, and the parameter gets the
                ' same normalization in VB below. So ' desk 3 ' in the file matches 'Desk 3'
                ' stored. The comparison is a plain equality, not a LIKE pattern.
                Query = Query & "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"

                Comando = New SqlCommand(Query, ConnessioneAlDB)
                Comando.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazioneSulFileDiInput)))

                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    EventualeErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If EventualeErrore = False Then
                    With Lettore
                        ' If two workstations in the room share a description, the first row
                        ' returned is used and no error is raised.
                        If .HasRows = True Then
                            .Read()
                            Ris = True
                            Conta = 0
                            SIDPostazioneSulDatabase = .GetGuid(Conta)
                        Else
                            Ris = False
                            SIDPostazioneSulDatabase = ModuloInizio.GUID_NULLO
                        End If
                        .Close()
                    End With
                End If

                ' Closed only inside the success branch, because when the open failed there is no
                ' open connection to release.
                ConnessioneAlDB.Close()

            End If

        End If

        Return Ris

    End Function

End Class

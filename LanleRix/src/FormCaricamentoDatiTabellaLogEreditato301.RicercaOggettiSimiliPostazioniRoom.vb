' Holds the lookups that decide whether an item from the input file already exists in the
' inventory database. There are two kinds. Hardware lookups match on any supplied identifier,
' either at one exact workstation or anywhere in the organization. Workstation lookups match by
' description, either in one exact room or anywhere in the organization; a last method checks that
' a room exists at an exact location. Each method builds its own SqlConnection from
' SP.StringaConnessione and the form's internal server, database and timeout fields, runs one
' query, reads at most the first row and closes. Results come back as a Boolean plus ByRef values;
' errors are shown in a message box and leave the result False.
Imports System.IO
Imports System.Data.SqlClient
Imports LanleRix.ModuloInizio

Imports LanleRix.StoredProcedures

Imports LanleRix.Registro
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports Microsoft.Web.Administration
Imports System.ServiceProcess

Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

#Region "Funzioni private"

    ''' <summary>
    ''' Searches for hardware recorded at the exact workstation named by the seven location SIDs
    ''' from the input file, matching on whichever identifiers the caller put in the ByRef strings.
    ''' Those strings are both search keys and outputs. On a hit they are overwritten with the
    ''' trimmed values of the first returned row. On a miss they are cleared to empty strings and
    ''' GUID_NULLO, so the caller must set them again before another search.
    ''' </summary>
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                           ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByVal SIDPostazioneSulFileDiInput As Guid, _
                                                           ByRef SIDHardwareSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef IndirizzoMACSulDatabase As String, ByVal UUIDSulDatabase As Guid) As Boolean
        ' Column ordinal used to read the result row in select-list order.
        Dim i As Integer
        Dim dr1 As SqlDataReader
        Dim cn As SqlConnection
        Dim cmd1 As SqlCommand
        Dim dr0 As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Contenuto As Boolean = False
        Dim sSQL1 As String = ""
        Dim sqlError1 As String = ""
        Dim sqlWhere1 As String = ""
        Dim oSP As SP
        ' Here the SP object only supplies the connection string, built with the form's
        ' ConnectionTimeOut_internal field.
        oSP = New SP(ConnectionTimeOut_internal)
        ' With no key the WHERE would end in "and ()", which is not valid SQL, so the query runs
        ' only when at least one identifier is present. Trim of Nothing gives an empty string, so
        ' null keys count as absent.
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Or UUIDSulDatabase <> GUID_NULLO Then
            'la condizione composta precedente sta ad indicare che il sistema cerchi gli hardware solo se specificato almeno un identificativo di quelli qui di seguito
            ' Preparo la parte variabile della where in relazione all'hardware e agli identificativi a disposizione nel file di input per il join tabellare
            sqlWhere1 = ""
            ' The NetBIOS name is never a key on its own; it is paired with the domain or
            ' workgroup, so the same name in two domains stays distinct. If
            ' DominioWorkgroupSulDatabase is Nothing, its parameter becomes "" and only hardware
            ' with an empty domain matches.
            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                sqlWhere1 = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) " + _
                            "and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If
            ' Each further key is joined with "or", so one matching identifier is enough. Example:
            ' with NetBIOS name and serial both given, the text reads "...DominioWorkgroup... and
            ' ...NomeNetBIOS... or ...SerialNumber...". SQL applies "and" before "or", so this
            ' means domain plus name together, or the serial alone.
            If Trim(SerialNumberSulDatabase) <> "" Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                ' upper on both sides makes the comparison ignore case whatever the column
                ' collation is; the same holds for Matricola and MAC below.
                sqlWhere1 = sqlWhere1 + "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If
            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                sqlWhere1 = sqlWhere1 + "upper(Hardware.Matricola) = upper(@Matricola)"
            End If
            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                sqlWhere1 = sqlWhere1 + "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If
            If UUIDSulDatabase <> GUID_NULLO Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                ' The UUID is written into the text as its Guid string, not bound as a parameter.
                ' A Guid's ToString holds only hex digits and hyphens.
                sqlWhere1 = sqlWhere1 + "Hardware.UUID = '" + UUIDSulDatabase.ToString + "'"
            End If

            ' The connection uses the form's NomeServer_internal and NomeDataBase_internal fields.
            cn = New SqlClient.SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                cn.Open()
            Catch exc As Exception
                Errore = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                ' The select-list order must match the ordinal reads below: SIDHardware at 0, the
                ' five strings at 1 to 5, UUID at 6.
                sSQL1 = "Select Hardware.SIDHardware, Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC, Hardware.UUID"
                sSQL1 = sSQL1 + " from Hardware"
                ' The inner join keeps only hardware attached to a workstation of the same
                ' organization. The location filter is then applied to Postazioni.
                sSQL1 = sSQL1 + " inner join Postazioni"
                sSQL1 = sSQL1 + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                sSQL1 = sSQL1 + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                sSQL1 = sSQL1 + " where Postazioni.SIDOrganizzazione = '" + SIDOrganizzazioneSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and Postazioni.SIDArea = '" + SIDAreaSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and Postazioni.SIDSito = '" + SIDSitoSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and Postazioni.SIDBuilding = '" + SIDBuildingSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and Postazioni.SIDPiano = '" + SIDPianoSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and Postazioni.SIDRoom = '" + SIDRoomSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and Postazioni.SIDPostazione = '" + SIDPostazioneSulFileDiInput.ToString + "'"
                ' The parentheses keep the or-alternatives inside the location filter. Without
                ' them a serial match anywhere in the table would satisfy the WHERE on its own.
                sSQL1 = sSQL1 + "   and (" + sqlWhere1 + ")"
                cmd1 = New SqlCommand(sSQL1, cn)
                ' All five parameters are bound every time, whether or not their clause was added,
                ' so the text may use any subset. If(x, "") replaces Nothing so each parameter has
                ' a value.
                cmd1.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@Matricola", If(MatricolaSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulDatabase, ""))
                Try
                    dr1 = cmd1.ExecuteReader()
                Catch exc As Exception
                    Errore = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not Errore Then
                    With dr1
                        ' Only the first row is read. Several hardware records can satisfy the
                        ' or-alternatives, and with no ORDER BY the server decides which comes
                        ' first.
                        If .HasRows Then
                            .Read()
                            OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta = True
                            i = 0
                            SIDHardwareSulDatabase = .GetGuid(i) : i += 1
                            SerialNumberSulDatabase = Trim(.GetString(i)) : i += 1
                            MatricolaSulDatabase = Trim(.GetString(i)) : i += 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(i)) : i += 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(i)) : i += 1
                            IndirizzoMACSulDatabase = Trim(.GetString(i)) : i += 1
                            UUIDSulDatabase = .GetGuid(i) : i += 1

                        Else
                            ' On a miss the outputs are cleared so the caller cannot mistake its
                            ' own search keys for values found in the database.
                            OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta = False
                            SIDHardwareSulDatabase = GUID_NULLO
                            SerialNumberSulDatabase = ""
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            IndirizzoMACSulDatabase = ""
                            UUIDSulDatabase = GUID_NULLO
                        End If
                        ' The reader is closed before the connection, which is closed after the
                        ' With block.
                        .Close()
                    End With
                    dr1 = Nothing
                End If
                cn.Close()
            End If
        Else
            ' With no identifier there is nothing to match: the result is False and every ByRef
            ' argument is left untouched.
            OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta = False
        End If
    End Function

    ''' <summary>
    ''' Runs the same identifier search but filters only by organization, so it finds the hardware
    ''' wherever it sits. It also returns the hardware's full location (area, site, building, floor,
    ''' room, workstation) through the ByRef SIDs, which are outputs only. The identifier strings
    ''' act as keys and outputs, as in the exact lookup. UUIDSulDatabase is ByRef here, so the UUID
    ''' read from the database also reaches the caller.
    ''' </summary>
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                               ByVal SIDOrganizzazioneOggettoSulFileDiInput As Guid, _
                                                               ByRef SIDAreaOggettoSulDatabase As Guid, ByRef SIDSitoOggettoSulDatabase As Guid, ByRef SIDBuildingOggettoSulDatabase As Guid, _
                                                               ByRef SIDPianoOggettoSulDatabase As Guid, ByRef SIDRoomOggettoSulDatabase As Guid, ByRef SIDPostazioneOggettoSulDatabase As Guid, _
                                                               ByRef SIDHardwareOggettoSulDatabase As Guid, _
                                                               ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, _
                                                               ByRef IndirizzoMACSulDatabase As String, ByRef UUIDSulDatabase As Guid) As Boolean
        Dim i As Integer
        Dim dr1 As SqlDataReader
        Dim cn As SqlConnection
        Dim cmd1 As SqlCommand
        Dim dr0 As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Contenuto As Boolean = False
        Dim sSQL1 As String = ""
        Dim sqlError1 As String = ""
        Dim sqlWhere1 As String = ""
        Dim oSP As SP
        oSP = New SP(ConnectionTimeOut_internal)
        ' The same guard as the exact lookup: the query runs only if some identifier is present,
        ' otherwise the result is False.
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Or UUIDSulDatabase <> GUID_NULLO Then
            'la condizione composta precedente sta ad indicare che il sistema cerchi gli hardware solo se specificato almeno un identificativo di quelli qui di seguito
            ' Preparo la parte variabile della where in relazione all'hardware e agli identificativi a disposizione nel file di input per il join tabellare
            sqlWhere1 = ""
            ' The keys are built by the same rules: NetBIOS paired with domain, every other key
            ' joined with "or".
            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                sqlWhere1 = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) " + _
                            "and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If
            If Trim(SerialNumberSulDatabase) <> "" Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                sqlWhere1 = sqlWhere1 + "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If
            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                sqlWhere1 = sqlWhere1 + "upper(Hardware.Matricola) = upper(@Matricola)"
            End If
            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                sqlWhere1 = sqlWhere1 + "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If
            If UUIDSulDatabase <> GUID_NULLO Then
                If Trim(sqlWhere1) <> "" Then
                    sqlWhere1 = sqlWhere1 + " or "
                End If
                sqlWhere1 = sqlWhere1 + "Hardware.UUID = '" + UUIDSulDatabase.ToString + "'"
            End If

            ' Failures on open or execute show a message and leave the result False with the ByRef
            ' values unchanged.
            cn = New SqlClient.SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                cn.Open()
            Catch exc As Exception
                Errore = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                ' Ordinals 0 to 4 are the location SIDs from Postazioni, 5 the workstation SID, 6
                ' the hardware SID, 7 to 11 the strings, 12 the UUID. Hardware.SIDPostazione
                ' equals Postazioni.SIDPostazione through the join.
                sSQL1 = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPOstazione,"
                sSQL1 = sSQL1 + " Hardware.SIDHardware, Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC, Hardware.UUID"
                sSQL1 = sSQL1 + " from Hardware"
                sSQL1 = sSQL1 + " inner join Postazioni"
                sSQL1 = sSQL1 + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                sSQL1 = sSQL1 + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The organization is the only location filter. The parentheses around sqlWhere1
                ' keep every or-alternative bound to it.
                sSQL1 = sSQL1 + " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazioneOggettoSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and (" + sqlWhere1 + ")"

                cmd1 = New SqlCommand(sSQL1, cn)
                ' The parameters are bound regardless of which clauses were added, with Nothing
                ' replaced by "".
                cmd1.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@Matricola", If(MatricolaSulDatabase, ""))
                cmd1.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulDatabase, ""))
                Try
                    dr1 = cmd1.ExecuteReader()
                Catch exc As Exception
                    Errore = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not Errore Then
                    With dr1
                        ' Only the first row is used; there is no ORDER BY, so which match comes
                        ' first is up to the server.
                        If .HasRows Then
                            .Read()
                            OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa = True
                            i = 0
                            SIDAreaOggettoSulDatabase = .GetGuid(i) : i += 1
                            SIDSitoOggettoSulDatabase = .GetGuid(i) : i += 1
                            SIDBuildingOggettoSulDatabase = .GetGuid(i) : i += 1
                            SIDPianoOggettoSulDatabase = .GetGuid(i) : i += 1
                            SIDRoomOggettoSulDatabase = .GetGuid(i) : i += 1
                            SIDPostazioneOggettoSulDatabase = .GetGuid(i) : i += 1
                            SIDHardwareOggettoSulDatabase = .GetGuid(i) : i += 1
                            SerialNumberSulDatabase = Trim(.GetString(i)) : i += 1
                            MatricolaSulDatabase = Trim(.GetString(i)) : i += 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(i)) : i += 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(i)) : i += 1
                            IndirizzoMACSulDatabase = Trim(.GetString(i)) : i += 1
                            UUIDSulDatabase = .GetGuid(i) : i += 1
                        Else
                            ' A miss clears every output, the location SIDs included, to
                            ' GUID_NULLO or empty.
                            OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa = False
                            SIDAreaOggettoSulDatabase = GUID_NULLO
                            SIDSitoOggettoSulDatabase = GUID_NULLO
                            SIDBuildingOggettoSulDatabase = GUID_NULLO
                            SIDPianoOggettoSulDatabase = GUID_NULLO
                            SIDRoomOggettoSulDatabase = GUID_NULLO
                            SIDPostazioneOggettoSulDatabase = GUID_NULLO
                            SIDHardwareOggettoSulDatabase = GUID_NULLO
                            SerialNumberSulDatabase = ""
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            IndirizzoMACSulDatabase = ""
                            UUIDSulDatabase = GUID_NULLO
                        End If
                        .Close()
                    End With
                    dr1 = Nothing
                End If
                cn.Close()
            End If
        Else
            ' No identifier supplied, so no query runs and the ByRef values keep what the caller
            ' passed.
            OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa = False
        End If
    End Function

    ''' <summary>
    ''' Looks for a workstation by description inside one exact room, given by six location SIDs. On
    ''' a hit it returns the SID and Contenitore flag of the first matching row through the ByRef
    ''' arguments. On a miss it sets them to GUID_NULLO and False.
    ''' </summary>
    Public Function PostazioneEsattaPresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                   ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, _
                                                   ByRef SIDPostazioneSulDatabase As Guid, ByVal DescrizionePostazioneSulFileDiInput As String, ByRef ContenitorePostazioneSulDatabase As Boolean) As Boolean
        Dim i As Integer
        Dim dr1 As SqlDataReader
        Dim cn As SqlConnection
        Dim cmd1 As SqlCommand
        Dim dr0 As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Contenuto As Boolean = False
        Dim sSQL1 As String = ""
        Dim oSP As SP
        oSP = New SP(ConnectionTimeOut_internal)

        'if that postazione is the SYSTEM one then:
        If SIDAreaSulFileDiInput = GUID_SISTEMA Then
            ' When the area is GUID_SISTEMA, the method answers True without querying. The ByRef
            ' SID and Contenitore keep whatever the caller passed.
            PostazioneEsattaPresenteNelDatabasePerDescrizione = True
        Else

            cn = New SqlClient.SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                cn.Open()
            Catch exc As Exception
                Errore = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                sSQL1 = "Select SIDPostazione, Contenitore"
                sSQL1 = sSQL1 + " from Postazioni"
                ' The location SIDs are written into the text as Guid strings. Only the
                ' description is bound as a parameter.
                sSQL1 = sSQL1 + " where SIDOrganizzazione = '" + SIDOrganizzazioneSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDArea = '" + SIDAreaSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDSito = '" + SIDSitoSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDBuilding = '" + SIDBuildingSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDPiano = '" + SIDPianoSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDRoom = '" + SIDRoomSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"
                cmd1 = New SqlCommand(sSQL1, cn)
                ' Both sides are trimmed and upper-cased before comparing, so outer spaces and
                ' case do not matter. Example: input " desk 4 " becomes "DESK 4", and stored "Desk
                ' 4  " becomes "DESK 4" in the query, so they match.
                cmd1.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazioneSulFileDiInput)))
                Try
                    dr1 = cmd1.ExecuteReader()
                Catch exc As Exception
                    ' On an open or execute failure the result is never assigned, so it is False,
                    ' and the ByRef arguments stay unchanged.
                    Errore = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not Errore Then
                    With dr1
                        If .HasRows Then
                            .Read()
                            PostazioneEsattaPresenteNelDatabasePerDescrizione = True
                            i = 0
                            ' Ordinal 0 is the workstation SID and ordinal 1 is Contenitore, read
                            ' as a boolean.
                            SIDPostazioneSulDatabase = .GetGuid(i) : i += 1
                            ContenitorePostazioneSulDatabase = .GetBoolean(i) : i += 1
                        Else
                            PostazioneEsattaPresenteNelDatabasePerDescrizione = False
                            SIDPostazioneSulDatabase = GUID_NULLO
                            ContenitorePostazioneSulDatabase = False
                        End If
                        .Close()
                    End With
                    dr1 = Nothing
                End If
                cn.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks for a workstation by description anywhere in the organization. It returns the
    ''' workstation's full location, its SID and its Contenitore flag from the first matching row.
    ''' The description is normalized on both sides as in the exact-room lookup. There is no
    ''' GUID_SISTEMA shortcut here, so the database is always queried.
    ''' </summary>
    Public Function PostazioneSimilePresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByRef SIDAreaPostazioneSulDatabase As Guid, ByRef SIDSitoPostazioneSulDatabase As Guid, ByRef SIDBuildingPostazioneSulDatabase As Guid, _
                                                    ByRef SIDPianoPostazioneSulDatabase As Guid, ByRef SIDRoomPostazioneSulDatabase As Guid, ByRef SIDPostazionePostazioneSulDatabase As Guid, _
                                                    ByVal DescrizionePostazione As String, ByRef ContenitoreSulDatabase As Boolean) As Boolean

        Dim i As Integer
        Dim dr1 As SqlDataReader
        Dim cn As SqlConnection
        Dim cmd1 As SqlCommand
        Dim dr0 As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Contenuto As Boolean = False
        Dim sSQL1 As String = ""
        Dim oSP As SP
        oSP = New SP(ConnectionTimeOut_internal)

        cn = New SqlClient.SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ' If the connection cannot be opened, the message is shown and the result stays False
            ' with the ByRef values unchanged.
            cn.Open()
        Catch exc As Exception
            Errore = True
            MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not Errore Then
            sSQL1 = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore"
            sSQL1 = sSQL1 + " from Postazioni"
            sSQL1 = sSQL1 + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            ' The organization is the only location filter, so a description used in several rooms
            ' can match more than one row.
            sSQL1 = sSQL1 + "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"
            cmd1 = New SqlCommand(sSQL1, cn)
            cmd1.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazione)))
            Try
                dr1 = cmd1.ExecuteReader()
            Catch exc As Exception
                Errore = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                With dr1
                    ' Only the first row is read; with no ORDER BY the server decides which of
                    ' several same-named workstations is returned.
                    If .HasRows Then
                        .Read()
                        PostazioneSimilePresenteNelDatabasePerDescrizione = True
                        i = 0
                        SIDAreaPostazioneSulDatabase = .GetGuid(i) : i += 1
                        SIDSitoPostazioneSulDatabase = .GetGuid(i) : i += 1
                        ' The fixed ordinals 2 to 6 follow the select-list order, the same
                        ' positions the counter reaches.
                        SIDBuildingPostazioneSulDatabase = .GetGuid(2) : i += 1
                        SIDPianoPostazioneSulDatabase = .GetGuid(3) : i += 1
                        SIDRoomPostazioneSulDatabase = .GetGuid(4) : i += 1
                        SIDPostazionePostazioneSulDatabase = .GetGuid(5) : i += 1
                        ContenitoreSulDatabase = .GetBoolean(6) : i += 1
                    Else
                        ' A miss clears all six SIDs to GUID_NULLO and Contenitore to False.
                        PostazioneSimilePresenteNelDatabasePerDescrizione = False
                        SIDAreaPostazioneSulDatabase = GUID_NULLO
                        SIDSitoPostazioneSulDatabase = GUID_NULLO
                        SIDBuildingPostazioneSulDatabase = GUID_NULLO
                        SIDPianoPostazioneSulDatabase = GUID_NULLO
                        SIDRoomPostazioneSulDatabase = GUID_NULLO
                        SIDPostazionePostazioneSulDatabase = GUID_NULLO
                        ContenitoreSulDatabase = False
                    End If
                    .Close()
                End With
                dr1 = Nothing
            End If
            cn.Close()
        End If

    End Function


    ''' <summary>
    ''' Checks whether a room exists at the exact six-level location taken from the input file. The
    ''' result is True only when exactly one Rooms row matches.
    ''' </summary>
    Public Function RoomEsattaPresenteNelDatabase(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                   ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid) As Boolean
        Dim dr1 As SqlDataReader
        Dim cn As SqlConnection
        Dim cmd1 As SqlCommand
        Dim dr0 As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Contenuto As Boolean = False
        Dim sSQL1 As String = ""
        Dim oSP As SP
        oSP = New SP(ConnectionTimeOut_internal)

        'if that postazione is the SYSTEM one then:
        If SIDAreaSulFileDiInput = GUID_SISTEMA Then
            ' The GUID_SISTEMA area is answered True without querying.
            RoomEsattaPresenteNelDatabase = True
        Else

            cn = New SqlClient.SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                cn.Open()
            Catch exc As Exception
                Errore = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                ' count(*) with no GROUP BY always returns one row, so HasRows is true whenever
                ' the query runs.
                sSQL1 = "Select count(*)"
                sSQL1 = sSQL1 + " from Rooms"
                sSQL1 = sSQL1 + " where SIDOrganizzazione = '" + SIDOrganizzazioneSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDArea = '" + SIDAreaSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDSito = '" + SIDSitoSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDBuilding = '" + SIDBuildingSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDPiano = '" + SIDPianoSulFileDiInput.ToString + "'"
                sSQL1 = sSQL1 + "   and SIDRoom = '" + SIDRoomSulFileDiInput.ToString + "'"
                cmd1 = New SqlCommand(sSQL1, cn)
                Try
                    ' If execution fails, the message is shown and the result is never assigned,
                    ' so it is False.
                    dr1 = cmd1.ExecuteReader()
                Catch exc As Exception
                    Errore = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not Errore Then
                    With dr1
                        If .HasRows Then
                            .Read()
                            ' Example: a count of 1 gives True. A count of 0 gives False, and so
                            ' does a count of 2 for duplicated rooms with the same SIDs.
                            If .GetInt32(0) = 1 Then
                                RoomEsattaPresenteNelDatabase = True
                            Else
                                RoomEsattaPresenteNelDatabase = False
                            End If
                        End If
                        .Close()
                    End With
                    dr1 = Nothing
                End If
                ' The reader is closed inside the With block before the connection is closed here.
                cn.Close()
            End If
        End If
    End Function

#End Region


End Class

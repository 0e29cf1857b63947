' Checks, while records are being loaded, whether a hardware object, a workstation (a Postazioni
' row) or a room already exists in a SQL Server database. The check is made either at the exact
' location given by the input file or anywhere in the same organization. Each function opens its
' own SqlConnection, runs one SELECT built from quoted GUID literals and bound string parameters,
' reads at most the first row, copies its columns into ByRef arguments, then closes the reader and
' the connection. The connection string and timeout are read from the class-level
' NomeServer_internal, NomeDataBase_internal and ConnectionTimeOut_internal values. Open or query
' errors are shown in a message box and end in a False result.
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato300
    Inherits FormMDIChildGenerico

    'Funzione che effettua il controllo dell'esistenza di un oggetto in un database effettuato per gruppi di attributi
    'in modo da poter verificare un oggetto specifico oppure un oggetto simile in fase di caricamento dei dati
    'in un database.
    'Funzione che effettua il controllo dell'esistenza di una postazione esatta nello stesso sito che si
    'sta analizzando
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByVal SIDPostazioneSulFileDiInput As Guid, ByRef SIDHardwareSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef IndirizzoMACSulDatabase As String, ByVal UUIDSulDatabase As Guid) As Boolean

        ' igen walks the reader's column ordinals in the same order as the SELECT list, so every
        ' read below depends on the column order written in strQuery.
        Dim igen As Integer

        ' The result stays False on every path that does not reach a matching row, including a
        ' failed open or a failed query.
        Dim EsisteOggetto As Boolean = False

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        ' Reader starts as Nothing and is used only after ExecuteReader has succeeded, which the
        ' ErroreAperturaTabella flag tracks.
        Dim Reader As SqlClient.SqlDataReader = Nothing
        ' One flag covers both the open step and the execute step; once it is set, the later steps
        ' are skipped.
        Dim ErroreAperturaTabella As Boolean = False

        Dim strQuery As String = ""
        Dim condizioneWhere As String = ""
        ' objSP is built from the class-level ConnectionTimeOut_internal, and the value returned
        ' by its StringaConnessione is passed to SqlConnection as the connection string.
        Dim objSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'Facciamo prima la valutazione del dato: Se tutti i dati sono vuoti allora non ha senso
        'verificare alcunchè
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Or UUIDSulDatabase <> GUID_NULLO Then

            'Costruiamo il parametro della condizione WHERE cercando i dati che interessano per garantire l'univocità del dato stesadufo
            'in termini di: 
            ' - accoppiata DOMINIOWORKGROUP-NOMENETBIOS
            ' - SERIALNUMBER
            ' - Matricola
            ' - Indirizzo MAC
            ' - UUID
            condizioneWhere = ""
            ' Each non-blank identifier adds one alternative, joined by OR, so a row matching any
            ' single one counts as similar. Trim on a Nothing string gives an empty string, so
            ' Nothing values are skipped like blanks. Example: NetBIOS PC01 and serial ABC, with
            ' the rest blank, give the DominioWorkgroup/NomeNetBIOS pair, then " or ", then the
            ' SerialNumber test.
            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                ' Both sides go through upper(), so the match ignores case. The domain appears
                ' only inside this pair and is never a criterion on its own. SQL evaluates AND
                ' before OR, so the pair stays together when other alternatives follow.
                condizioneWhere = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If
            If Trim(SerialNumberSulDatabase) <> "" Then
                ' The separator is added only when an earlier alternative exists, so the condition
                ' never starts with " or ".
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                condizioneWhere = condizioneWhere & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If
            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                condizioneWhere = condizioneWhere & "upper(Hardware.Matricola) = upper(@Matricola)"
            End If
            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                condizioneWhere = condizioneWhere & "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If
            If UUIDSulDatabase <> GUID_NULLO Then
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                ' The UUID gets no parameter. Its text form is quoted straight into the SQL and
                ' compared without upper().
                condizioneWhere = condizioneWhere & "Hardware.UUID = '" & UUIDSulDatabase.ToString & "'"
            End If

            'Costruisce la stringa di connessione
            ConnessioneDB = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            ' A failed Open is reported to the user and becomes a False result, with the ByRef
            ' arguments left as they were passed in.
            Try
                'Apre il DB
                ConnessioneDB.Open()
            Catch exc As Exception
                ErroreAperturaTabella = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'Se non ci sono stati errori allora prova a leggere
            If ErroreAperturaTabella = False Then

                'Compone la stringa di query
                strQuery = "Select Hardware.SIDHardware, Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC, Hardware.UUID"
                ' The inner join on organization and workstation keeps only hardware attached to
                ' an existing Postazioni row of the same organization.
                strQuery &= " from Hardware"
                strQuery &= " inner join Postazioni"
                strQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                strQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' All seven location GUIDs must match, so only hardware at exactly this
                ' workstation is found. The GUIDs enter the text as quoted strings.
                strQuery &= " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                strQuery &= "   and Postazioni.SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                strQuery &= "   and Postazioni.SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                strQuery &= "   and Postazioni.SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                strQuery &= "   and Postazioni.SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                strQuery &= "   and Postazioni.SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
                strQuery &= "   and Postazioni.SIDPostazione = '" & SIDPostazioneSulFileDiInput.ToString & "'"
                ' The parentheses keep the OR alternatives inside the location filter. Without
                ' them, a serial-number match at any workstation would satisfy the whole WHERE.
                strQuery &= "   and (" & condizioneWhere & ")"

                ' The command text already holds the GUID literals; the string identifiers are
                ' bound as parameters below.
                Comando = New SqlClient.SqlCommand(strQuery, ConnessioneDB)
                ' Parameters are added under the same conditions that wrote their names into
                ' condizioneWhere, so every @name in the text gets a value. Changing one condition
                ' means changing both places.
                If Trim(NomeNetBIOSSulDatabase) <> "" Then
                    ' A Nothing domain is sent as an empty string. A NetBIOS name given without a
                    ' domain therefore matches only hardware whose stored domain is empty.
                    Comando.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, ""))
                    Comando.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOSSulDatabase)
                End If
                If Trim(SerialNumberSulDatabase) <> "" Then
                    Comando.Parameters.AddWithValue("@SerialNumber", SerialNumberSulDatabase)
                End If
                If Trim(MatricolaSulDatabase) <> "" Then
                    Comando.Parameters.AddWithValue("@Matricola", MatricolaSulDatabase)
                End If
                If Trim(IndirizzoMACSulDatabase) <> "" Then
                    Comando.Parameters.AddWithValue("@IndirizzoMAC", IndirizzoMACSulDatabase)
                End If

                ' Query errors are handled like open errors: a message box, the flag set, no read,
                ' and a False result.
                Try
                    Reader = Comando.ExecuteReader()
                Catch exc As Exception
                    ErroreAperturaTabella = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Se non ci sono stati errori allora prova a leggere
                If ErroreAperturaTabella = False Then
                    With Reader

                        ' Only the first row is read, even when several hardware rows match. With
                        ' no ORDER BY, the query does not fix which row comes first.
                        If .HasRows Then
                            .Read()
                            EsisteOggetto = True

                            igen = 0
                            ' The matched row overwrites the identifying ByRef arguments. After a
                            ' True result the caller holds the trimmed database values instead of
                            ' the ones it searched with.
                            SIDHardwareSulDatabase = .GetGuid(igen)
                            igen += 1
                            SerialNumberSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            MatricolaSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            IndirizzoMACSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            UUIDSulDatabase = .GetGuid(igen)
                        Else
                            ' With no match, the ByRef outputs are reset to blanks and GUID_NULLO,
                            ' so the caller sees a miss in these values as well as in the result.
                            EsisteOggetto = False

                            SIDHardwareSulDatabase = GUID_NULLO
                            SerialNumberSulDatabase = ""
                            MatricolaSulDatabase = ""
                            DominioWorkgroupSulDatabase = ""
                            NomeNetBIOSSulDatabase = ""
                            IndirizzoMACSulDatabase = ""
                            UUIDSulDatabase = GUID_NULLO
                        End If

                        ' The reader is closed before the connection, which is closed right after
                        ' whether or not a row was found.
                        .Close()

                    End With

                End If

                ' This line is reached even when the query failed, so a connection that opened is
                ' closed on both outcomes.
                ConnessioneDB.Close()

            End If

        Else
            'Tutti i parametri di interesse sono vuti e quindi non ha senso indagare
            'sulla presenza di dati vuoti
            EsisteOggetto = False
        End If

        ' Skipped checks, errors and misses all arrive here with False.
        OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta = EsisteOggetto

    End Function

    'Funzione che effettua il controllo dell'esistenza di un oggetto in un database effettuato per gruppi di attributi
    'in modo da poter verificare un oggetto specifico oppure un oggetto simile in fase di caricamento dei dati
    'in un database.
    'Funzione che effettua il controllo dell'esistenza di una postazione diversa nello stesso sito che si
    'sta analizzando
    Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneOggettoSulFileDiInput As Guid, ByRef SIDAreaOggettoSulDatabase As Guid, ByRef SIDSitoOggettoSulDatabase As Guid, ByRef SIDBuildingOggettoSulDatabase As Guid, ByRef SIDPianoOggettoSulDatabase As Guid, ByRef SIDRoomOggettoSulDatabase As Guid, ByRef SIDPostazioneOggettoSulDatabase As Guid, ByRef SIDHardwareOggettoSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByRef IndirizzoMACSulDatabase As String, ByRef UUIDSulDatabase As Guid) As Boolean

        ' Same flow as the exact-workstation check, but the search spans the whole organization
        ' and also returns where the match sits. igen again follows the SELECT order: thirteen
        ' columns, from SIDArea to UUID.
        Dim igen As Integer

        Dim EsisteOggetto As Boolean = False

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim ErroreAperturaTabella As Boolean = False

        Dim strQuery As String = ""
        Dim condizioneWhere As String = ""
        Dim objSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'Facciamo prima la valutazione del dato: Se tutti i dati sono vuoti allora non ha senso
        'verificare alcunchè
        If Trim(NomeNetBIOSSulDatabase) <> "" Or Trim(SerialNumberSulDatabase) <> "" Or Trim(MatricolaSulDatabase) <> "" Or Trim(IndirizzoMACSulDatabase) <> "" Or UUIDSulDatabase <> GUID_NULLO Then

            'Costruiamo il parametro della condizione WHERE cercando i dati che interessano per garantire l'univocità del dato stesadufo
            'in termini di: 
            ' - accoppiata DOMINIOWORKGROUP-NOMENETBIOS
            ' - SERIALNUMBER
            ' - Matricola
            ' - Indirizzo MAC
            ' - UUID
            condizioneWhere = ""
            ' The alternatives are built exactly as in the exact-workstation function. Keeping the
            ' two lists identical keeps both checks agreeing on what counts as similar.
            If Trim(NomeNetBIOSSulDatabase) <> "" Then
                condizioneWhere = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            End If
            If Trim(SerialNumberSulDatabase) <> "" Then
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                condizioneWhere = condizioneWhere & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            End If
            If Trim(MatricolaSulDatabase) <> "" Then
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                condizioneWhere = condizioneWhere & "upper(Hardware.Matricola) = upper(@Matricola)"
            End If
            If Trim(IndirizzoMACSulDatabase) <> "" Then
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                condizioneWhere = condizioneWhere & "upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            End If
            If UUIDSulDatabase <> GUID_NULLO Then
                If Trim(condizioneWhere) <> "" Then
                    condizioneWhere = condizioneWhere & " or "
                End If
                condizioneWhere = condizioneWhere & "Hardware.UUID = '" & UUIDSulDatabase.ToString & "'"
            End If

            'Costruisce la stringa di connessione
            ConnessioneDB = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                'Apre il DB
                ConnessioneDB.Open()
            Catch exc As Exception
                ErroreAperturaTabella = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'Se non ci sono stati errori allora prova a leggere
            If ErroreAperturaTabella = False Then

                'Compone la stringa di query
                strQuery = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPOstazione,"
                ' Location columns come from Postazioni and identity columns from Hardware. Their
                ' positions, 0 to 12, are what the reads below rely on.
                strQuery &= " Hardware.SIDHardware, Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.IndirizzoMAC, Hardware.UUID"
                strQuery &= " from Hardware"
                strQuery &= " inner join Postazioni"
                strQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                strQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' Only the organization restricts the location. A match can sit at any area, site,
                ' building, floor, room or workstation of it, including the one being imported.
                strQuery &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazioneOggettoSulFileDiInput.ToString & "'"
                ' As in the exact check, the parentheses stop the OR alternatives from bypassing
                ' the organization filter.
                strQuery &= "   and (" & condizioneWhere & ")"

                Comando = New SqlClient.SqlCommand(strQuery, ConnessioneDB)
                ' Parameters mirror the conditions used to build condizioneWhere, one-for-one.
                If Trim(NomeNetBIOSSulDatabase) <> "" Then
                    Comando.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, ""))
                    Comando.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOSSulDatabase)
                End If
                If Trim(SerialNumberSulDatabase) <> "" Then
                    Comando.Parameters.AddWithValue("@SerialNumber", SerialNumberSulDatabase)
                End If
                If Trim(MatricolaSulDatabase) <> "" Then
                    Comando.Parameters.AddWithValue("@Matricola", MatricolaSulDatabase)
                End If
                If Trim(IndirizzoMACSulDatabase) <> "" Then
                    Comando.Parameters.AddWithValue("@IndirizzoMAC", IndirizzoMACSulDatabase)
                End If

                Try
                    Reader = Comando.ExecuteReader()
                Catch exc As Exception
                    ErroreAperturaTabella = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Se non ci sono stati errori allora prova a leggere
                If ErroreAperturaTabella = False Then
                    With Reader

                        ' Only the first matching row is used; the caller receives its full
                        ' location and identity through the ByRef arguments.
                        If .HasRows Then
                            .Read()
                            EsisteOggetto = True

                            igen = 0
                            ' The six location GUIDs are read first, at positions 0 to 5. The
                            ' hardware key follows at 6 and the identity fields at 7 to 12.
                            SIDAreaOggettoSulDatabase = .GetGuid(igen)
                            igen += 1
                            SIDSitoOggettoSulDatabase = .GetGuid(igen)
                            igen += 1
                            SIDBuildingOggettoSulDatabase = .GetGuid(igen)
                            igen += 1
                            SIDPianoOggettoSulDatabase = .GetGuid(igen)
                            igen += 1
                            SIDRoomOggettoSulDatabase = .GetGuid(igen)
                            igen += 1
                            SIDPostazioneOggettoSulDatabase = .GetGuid(igen)
                            igen += 1
                            SIDHardwareOggettoSulDatabase = .GetGuid(igen)
                            igen += 1
                            SerialNumberSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            MatricolaSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            DominioWorkgroupSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            NomeNetBIOSSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            IndirizzoMACSulDatabase = Trim(.GetString(igen))
                            igen += 1
                            ' Here UUIDSulDatabase is ByRef, so the database UUID reaches the
                            ' caller.
                            UUIDSulDatabase = .GetGuid(igen)
                        Else
                            ' On a miss, every location and identity output is cleared to
                            ' GUID_NULLO or an empty string.
                            EsisteOggetto = False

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

                End If

                ConnessioneDB.Close()

            End If
        Else
            'Tutti i parametri di interesse sono vuti e quindi non ha senso indagare
            'sulla presenza di dati vuoti
            EsisteOggetto = False
        End If

        ' The result is also False when every identifier was blank; in that case no connection was
        ' opened.
        OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa = EsisteOggetto

    End Function

    ''' <summary>
    ''' Looks up a workstation by its description within one exact room path and returns True plus
    ''' its SIDPostazione on a match. An area equal to GUID_SISTEMA short-circuits to True without a
    ''' query.
    ''' </summary>
    Public Function PostazioneEsattaPresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByRef SIDPostazioneSulDatabase As Guid, ByVal DescrizionePostazioneSulFileDiInput As String) As Boolean

        Dim igen As Integer

        Dim EsistePostazione As Boolean = False

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim ErroreAperturaTabella As Boolean = False

        Dim strQuery As String = ""
        Dim objSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'Verifichiamo se siamo ad una postazione con SID-AREA = SID-SISTEMA: In questo caso la postazione
        'di consegna deve essere per forza inserita in database
        If SIDAreaSulFileDiInput = GUID_SISTEMA Then
            ' No database access happens on this path, so SIDPostazioneSulDatabase keeps the value
            ' it was passed with, and the description plays no part.
            EsistePostazione = True
        Else
            'Costruisce la stringa di connessione
            ConnessioneDB = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                'Apre il DB
                ConnessioneDB.Open()
            Catch exc As Exception
                ErroreAperturaTabella = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'Se non ci sono stati errori allora prova a leggere
            If ErroreAperturaTabella = False Then

                'Compone la stringa di query
                strQuery = "Select SIDPostazione"
                strQuery &= " from Postazioni"
                strQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
                ' Both sides are normalised the same way: the column is trimmed and upper-cased in
                ' SQL, the parameter in VB. So "  Desk 4 " from the file matches a stored "desk
                ' 4". Comparing against the bare column would make case and padding matter.
                strQuery &= "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"

                Comando = New SqlClient.SqlCommand(strQuery, ConnessioneDB)
                Comando.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazioneSulFileDiInput)))

                Try
                    Reader = Comando.ExecuteReader()
                Catch exc As Exception
                    ErroreAperturaTabella = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Se non ci sono stati errori allora prova a leggere
                If ErroreAperturaTabella = False Then
                    With Reader

                        ' If two workstations in the same room share the description, only the
                        ' first one returned is taken.
                        If .HasRows Then
                            .Read()
                            EsistePostazione = True

                            igen = 0
                            SIDPostazioneSulDatabase = .GetGuid(igen)
                        Else
                            EsistePostazione = False

                            ' A miss clears the output to GUID_NULLO.
                            SIDPostazioneSulDatabase = GUID_NULLO
                        End If

                        .Close()

                    End With

                End If

                ConnessioneDB.Close()

            End If
        End If

        ' A failed open or query leaves the result False and the output as passed in.
        PostazioneEsattaPresenteNelDatabasePerDescrizione = EsistePostazione

    End Function

    ''' <summary>
    ''' Looks up a workstation by description anywhere in the organization, with no GUID_SISTEMA
    ''' shortcut. The full location path of the first match comes back through six ByRef GUIDs.
    ''' </summary>
    Public Function PostazioneSimilePresenteNelDatabasePerDescrizione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByRef SIDAreaPostazioneSulDatabase As Guid, ByRef SIDSitoPostazioneSulDatabase As Guid, ByRef SIDBuildingPostazioneSulDatabase As Guid, ByRef SIDPianoPostazioneSulDatabase As Guid, ByRef SIDRoomPostazioneSulDatabase As Guid, ByRef SIDPostazionePostazioneSulDatabase As Guid, ByVal DescrizionePostazione As String) As Boolean

        Dim igen As Integer

        Dim EsistePostazione As Boolean = False

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim ErroreAperturaTabella As Boolean = False

        Dim strQuery As String = ""
        Dim objSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'Costruisce la stringa di connessione
        ConnessioneDB = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' No guard comes before this step, so every call opens a connection.
        Try
            'Apre il DB
            ConnessioneDB.Open()
        Catch exc As Exception
            ErroreAperturaTabella = True
            MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        'Se non ci sono stati errori allora prova a leggere
        If ErroreAperturaTabella = False Then

            'Compone la stringa di query
            strQuery = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione"
            strQuery &= " from Postazioni"
            strQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Uses the same normalised description comparison as the exact lookup; only the
            ' organization limits the search.
            strQuery &= "   and ltrim(rtrim(upper(DescrizionePostazione))) = @DescrizionePostazione"

            Comando = New SqlClient.SqlCommand(strQuery, ConnessioneDB)
            Comando.Parameters.AddWithValue("@DescrizionePostazione", UCase(Trim(DescrizionePostazione)))

            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                ErroreAperturaTabella = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'Se non ci sono stati errori allora prova a leggere
            If ErroreAperturaTabella = False Then
                With Reader

                    If .HasRows Then
                        .Read()
                        EsistePostazione = True

                        igen = 0
                        ' Positions 0 to 5 follow the SELECT list from SIDArea to SIDPostazione.
                        ' The later reads use literal ordinals 2 to 5, which equal igen at each of
                        ' those points.
                        SIDAreaPostazioneSulDatabase = .GetGuid(igen)
                        igen += 1
                        SIDSitoPostazioneSulDatabase = .GetGuid(igen)
                        igen += 1
                        SIDBuildingPostazioneSulDatabase = .GetGuid(2)
                        igen += 1
                        SIDPianoPostazioneSulDatabase = .GetGuid(3)
                        igen += 1
                        SIDRoomPostazioneSulDatabase = .GetGuid(4)
                        igen += 1
                        SIDPostazionePostazioneSulDatabase = .GetGuid(5)
                    Else
                        ' On a miss, all six location outputs are cleared to GUID_NULLO.
                        EsistePostazione = False

                        SIDAreaPostazioneSulDatabase = GUID_NULLO
                        SIDSitoPostazioneSulDatabase = GUID_NULLO
                        SIDBuildingPostazioneSulDatabase = GUID_NULLO
                        SIDPianoPostazioneSulDatabase = GUID_NULLO
                        SIDRoomPostazioneSulDatabase = GUID_NULLO
                        SIDPostazionePostazioneSulDatabase = GUID_NULLO
                    End If

                    .Close()

                End With

            End If

            ConnessioneDB.Close()

        End If

        PostazioneSimilePresenteNelDatabasePerDescrizione = EsistePostazione

    End Function

    'Funzione che effettua la verifica dell'esistenza della room
    'Torna vero se la room esiste oppure falso se la room non esiste
    Public Function RoomEsattaPresenteNelDatabase(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid) As Boolean

        ' The result stays False unless the count is exactly 1, and also on open or query errors.
        Dim EsisteRoom As Boolean = False

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim ErroreAperturaTabella As Boolean = False

        Dim strQuery As String = ""
        Dim objSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        If SIDAreaSulFileDiInput = GUID_SISTEMA Then
            'In questo caso rispondiamo SEMPRE che la room è presente, in modo tale da forzare il
            'salvataggio della spunta del check-box
            EsisteRoom = True
        Else
            'Costruisce la stringa di connessione
            ConnessioneDB = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                'Apre il DB
                ConnessioneDB.Open()
            Catch exc As Exception
                ErroreAperturaTabella = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If ErroreAperturaTabella = False Then

                'Compone la stringa di query
                strQuery = "Select count(*)"
                ' count(*) yields one row whenever the query runs, so existence is decided by the
                ' count value rather than by HasRows.
                strQuery &= " from Rooms"
                ' All six location GUIDs must match, which pins down a single room path.
                strQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
                strQuery &= "   and SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"

                Comando = New SqlClient.SqlCommand(strQuery, ConnessioneDB)

                Try
                    Reader = Comando.ExecuteReader()
                Catch exc As Exception
                    ErroreAperturaTabella = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Se non ci sono stati errori allora prova a leggere
                If ErroreAperturaTabella = False Then
                    With Reader

                        If .HasRows Then
                            .Read()
                            ' Example: a count of 1 gives True; 0 gives False, and so does 2,
                            ' because the test is equality with 1. count(*) returns an int, which
                            ' GetInt32 reads directly.
                            If .GetInt32(0) = 1 Then
                                EsisteRoom = True
                            Else
                                EsisteRoom = False
                            End If
                        End If

                        .Close()

                    End With

                End If

                ' The reader was closed above, so the connection can be closed here on both the
                ' success and the query-error paths.
                ConnessioneDB.Close()

            End If
        End If

        RoomEsattaPresenteNelDatabase = EsisteRoom

    End Function

End Class

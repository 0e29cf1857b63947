' Reads descriptions and existence flags for organization-level records from SQL Server so that
' printed output can show text in place of GUIDs. Each routine builds its own SqlConnection, runs
' one parameterized SELECT filtered by SIDOrganizzazione and its parent keys, then closes the
' connection; the module keeps no state between calls. Description readers return text through a
' ByRef string: the trimmed column when a row is found, the GUID text when none is found, the
' exception message on failure, and fixed values for FunzioniDiStampa sentinel GUIDs.
' LeggiOggettoPostazione250 returns location GUIDs that the geographic readers turn into text, and
' LeggiDescrizioneRoom chooses a room reader by database version.
Option Explicit On
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Module LetturaOggettiEValori
    'Legge la descrizione di una organizzazione
    Public Sub LeggiDescrizioneOrganizzazione(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal ConnectionTimeOut As Short, _
                                              ByVal SIDOrganizzazione As System.Guid, _
                                              ByRef DescrizioneOrganizzazione As String)
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' Errore is the one gate for the whole routine. Once opening or querying fails, every
        ' later step is skipped and the out string keeps the exception text. The caller gets no
        ' separate flag, so an error message cannot be told apart from a real description.
        Dim Errore As Boolean = False

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' The connection string comes from SP.StringaConnessione for the given server and
        ' database. SP is built with ConnectionTimeOut, and this routine uses it only to get that
        ' string. No sentinel check runs first, so every SIDOrganizzazione value goes to the
        ' database.
        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            ' When the open fails, the message becomes the description. Close is not called on
            ' this path because the connection never opened.
            DescrizioneOrganizzazione = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select DescrizioneOrganizzazione"
            Sql &= _
              " from Organizzazioni"
            ' The GUID travels as a parameter instead of being pasted into the text. AddWithValue
            ' infers a uniqueidentifier from a System.Guid, so the comparison runs on typed
            ' values.
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"

            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

            ' Lancio effettivo della select
            Try
                ' If ExecuteReader throws, Reader stays Nothing. Errore then keeps the With Reader
                ' block below from touching it.
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizioneOrganizzazione = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    ' Only the first matching row is read, so extra rows for the same
                    ' SIDOrganizzazione are ignored. Trim removes leading and trailing spaces from
                    ' the stored text.
                    If .HasRows = True Then
                        .Read()
                        DescrizioneOrganizzazione = Trim(.GetString(0))
                    Else
                        ' With no matching row, the caller gets the GUID in its default form: 32
                        ' hex digits in five hyphen-separated groups, 36 characters in all. The
                        ' printout still shows an identifier instead of a blank.
                        DescrizioneOrganizzazione = SIDOrganizzazione.ToString()
                    End If

                    ' The reader is closed before the connection that it holds open.
                    .Close()
                End With
            End If
            ' This close runs whether ExecuteReader succeeded or failed, because it sits outside
            ' the inner error check but inside the successful-open branch.
            Connection.Close()
        End If

    End Sub

    'Controlla se un oggetto hardware è presente nel database
    Public Function OggettoHardwarePresente(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal ConnectionTimeOut As Short, _
                                            ByVal SIDOrganizzazione As System.Guid, _
                                            ByVal SIDHardware As System.Guid _
                                           ) As Boolean
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' Errore doubles as the result, since the function returns its negation. Every failure
        ' reads as "not present": a failed open, a failed query, an empty reader or a zero count.
        Dim Errore As Boolean = False

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' A failed open only sets Errore. There is no message out-parameter here, so a
            ' connection problem looks the same as a missing record.
            Connection.Open()
        Catch exc As Exception
            Errore = True
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select count(*)"
            Sql &= _
              " from Hardware"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Both the organization GUID and the hardware GUID must match. The same SIDHardware
            ' under another organization therefore counts as absent.
            Sql &= "   and SIDHardware = @SIDHardware"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        ' count(*) without GROUP BY yields exactly one row, so this value decides
                        ' the result. A count of 2 leaves Errore False and returns True; a count
                        ' of 0 sets Errore and returns False. GetInt32 matches the int type that
                        ' SQL Server gives count(*).
                        If .GetInt32(0) <= 0 Then
                            Errore = True
                        End If
                    Else
                        ' A reader with no rows is treated the same as a zero count.
                        Errore = True
                    End If

                    .Close()
                End With
            End If
            ' This line is reached only after a successful open, on both the query-success path
            ' and the query-failure path.
            Connection.Close()
        End If

        ' A successful open, a successful query and a positive count together give True; any one
        ' failing gives False.
        Return Not Errore
    End Function

    'Controlla se un oggetto postazione è presente nel database
    Public Function PostazionePresente(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal ConnectionTimeOut As Short, _
                                       ByVal SIDOrganizzazione As System.Guid, _
                                       ByVal SIDPostazione As System.Guid _
                                      ) As Boolean
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' This follows the same pattern as the hardware check, applied to Postazioni. The result
        ' is Not Errore, so a connection failure returns False exactly as an unknown SIDPostazione
        ' does.
        Dim Errore As Boolean = False

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select count(*)"
            Sql &= _
              " from Postazioni"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' LeggiOggettoPostazione250 reads the same table with the same two-key filter on
            ' SIDOrganizzazione and SIDPostazione.
            Sql &= "   and SIDPostazione = @SIDPostazione"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        ' Any count above zero means present. Duplicates still give True, because
                        ' only the sign of the count is tested.
                        If .GetInt32(0) <= 0 Then
                            Errore = True
                        End If
                    Else
                        Errore = True
                    End If

                    .Close()
                End With
            End If
            ' Reached only when the open succeeded, whatever the outcome of the query.
            Connection.Close()
        End If

        Return Not Errore
    End Function

    'Controlla se un servizio enterprise è presente nel database
    Public Function ServizioEnterprisePresente(ByVal NomeServer As String, _
                                               ByVal NomeDataBase As String, _
                                               ByVal ConnectionTimeOut As Short, _
                                               ByVal SIDOrganizzazione As System.Guid, _
                                               ByVal SIDServizioEnterprise As System.Guid _
                                              ) As Boolean
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' The presence rule matches the two checks above: the result is the negation of Errore,
        ' and errors and absence both give False.
        Dim Errore As Boolean = False

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select count(*)"
            Sql &= _
              " from SEGruppiDiServiziServiziEnterprise"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The check runs against SEGruppiDiServiziServiziEnterprise. The service counts as
            ' present when at least one row there carries its SIDServizioEnterprise for this
            ' organization. Several rows, for example one per group, still give True.
            Sql &= "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        ' A positive count keeps Errore False, so the function returns True.
                        If .GetInt32(0) <= 0 Then
                            Errore = True
                        End If
                    Else
                        Errore = True
                    End If

                    .Close()
                End With
            End If
            ' Closed on both query outcomes once the open has succeeded.
            Connection.Close()
        End If

        Return Not Errore
    End Function

#Region " Letture descrittores geografici"
    'Legge la descrizione di un'area dal database
    Public Sub LeggiDescrizioneArea(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As System.Guid, _
                                    ByVal SIDArea As System.Guid, _
                                    ByRef DescrizioneArea As String)
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' Errore has no initializer, but a VB Boolean starts False, so the checks below behave as
        ' in the routines that set it explicitly.
        Dim Errore As Boolean

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        'Se campi vuoti
        Select Case SIDArea
            ' The sentinel check runs before any connection is created. GUID_NULLO or GUID_SISTEMA
            ' therefore yields an empty description with no database round trip.
            ' LeggiOggettoPostazione250 stores GUID_SISTEMA for its fixed stations, so those
            ' stations print with no area.
            Case FunzioniDiStampa.GUID_NULLO, FunzioniDiStampa.GUID_SISTEMA
                DescrizioneArea = ""
                Exit Sub
        End Select

        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            ' The exception text replaces the description, so the printed area shows the error
            ' instead.
            DescrizioneArea = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select DescrizioneArea"
            Sql &= _
              " from Aree"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' An area is looked up within its organization, so both keys must match for a row to
            ' be found.
            Sql &= "   and SIDArea = @SIDArea"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDArea", SIDArea)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizioneArea = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        DescrizioneArea = Trim(.GetString(0))
                    Else
                        ' Unknown areas fall back to the GUID text, so a printout can show a
                        ' 36-character identifier where a name was expected.
                        DescrizioneArea = SIDArea.ToString()
                    End If

                    .Close()
                End With
            End If
            Connection.Close()
        End If

    End Sub

    'Legge la descrizione di un sito dal database
    Public Sub LeggiDescrizioneSito(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As System.Guid, _
                                    ByVal SIDArea As System.Guid, _
                                    ByVal SIDSito As System.Guid, _
                                    ByRef DescrizioneSito As String)
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' Errore starts False by default, so only a failure below changes the path.
        Dim Errore As Boolean

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        'Se campi vuoti
        Select Case SIDSito
            ' Empty and system GUIDs give an empty site description without opening a connection,
            ' as in the area reader.
            Case FunzioniDiStampa.GUID_NULLO, FunzioniDiStampa.GUID_SISTEMA
                DescrizioneSito = ""
                Exit Sub
        End Select

        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            DescrizioneSito = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select DescrizioneSito"
            Sql &= _
              " from Siti"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDArea = @SIDArea"
            ' A site is identified under its area, so SIDArea must match too. A correct SIDSito
            ' with a wrong SIDArea falls to the not-found branch and returns the SIDSito text.
            Sql &= "   and SIDSito = @SIDSito"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDArea", SIDArea)
            Comando.Parameters.AddWithValue("@SIDSito", SIDSito)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizioneSito = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        DescrizioneSito = Trim(.GetString(0))
                    Else
                        ' Without a row, the site's own GUID text is returned, not the area's.
                        DescrizioneSito = SIDSito.ToString()
                    End If

                    .Close()
                End With
            End If
            Connection.Close()
        End If

    End Sub

    'Legge la descrizione di un building dal database
    Public Sub LeggiDescrizioneBuilding(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal ConnectionTimeOut As Short, _
                                        ByVal SIDOrganizzazione As System.Guid, _
                                        ByVal SIDArea As System.Guid, _
                                        ByVal SIDSito As System.Guid, _
                                        ByVal SIDBuilding As System.Guid, _
                                        ByRef DescrizioneBuilding As String)
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Errore As Boolean

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        'Se campi vuoti
        Select Case SIDBuilding
            Case FunzioniDiStampa.GUID_NULLO, FunzioniDiStampa.GUID_SISTEMA
                DescrizioneBuilding = ""
                Exit Sub
        End Select

        ' The connection is built only after the sentinel check, so sentinel building GUIDs never
        ' touch the database.
        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            DescrizioneBuilding = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select DescrizioneBuilding"
            Sql &= _
              " from Buildings"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDArea = @SIDArea"
            Sql &= "   and SIDSito = @SIDSito"
            ' Each level adds its parent key. A building row is found only when organization,
            ' area, site and building all match the values passed in.
            Sql &= "   and SIDBuilding = @SIDBuilding"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDArea", SIDArea)
            Comando.Parameters.AddWithValue("@SIDSito", SIDSito)
            Comando.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizioneBuilding = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        DescrizioneBuilding = Trim(.GetString(0))
                    Else
                        ' The GUID text stands in when no row matches the full four-key chain.
                        DescrizioneBuilding = SIDBuilding.ToString()
                    End If

                    .Close()
                End With
            End If
            Connection.Close()
        End If

    End Sub

    'Legge la descrizione di un piano dal database
    Public Sub LeggiDescrizionePiano(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal ConnectionTimeOut As Short, _
                                            ByVal SIDOrganizzazione As System.Guid, _
                                            ByVal SIDArea As System.Guid, _
                                            ByVal SIDSito As System.Guid, _
                                            ByVal SIDBuilding As System.Guid, _
                                            ByVal SIDPiano As System.Guid, _
                                            ByRef DescrizionePiano As String)
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' Errore is set explicitly here, which behaves the same as the default False used by the
        ' area and site readers.
        Dim Errore As Boolean = False

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        'Se campi vuoti
        Select Case SIDPiano
            ' Empty and system floor GUIDs return an empty string before any connection is
            ' attempted.
            Case FunzioniDiStampa.GUID_NULLO, FunzioniDiStampa.GUID_SISTEMA
                DescrizionePiano = ""
                Exit Sub
        End Select

        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            DescrizionePiano = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select DescrizionePiano"
            Sql &= _
              " from Piani"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDArea = @SIDArea"
            Sql &= "   and SIDSito = @SIDSito"
            Sql &= "   and SIDBuilding = @SIDBuilding"
            ' Five keys must match: organization, area, site, building and floor. A mismatch at
            ' any parent level gives the not-found result.
            Sql &= "   and SIDPiano = @SIDPiano"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDArea", SIDArea)
            Comando.Parameters.AddWithValue("@SIDSito", SIDSito)
            Comando.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
            Comando.Parameters.AddWithValue("@SIDPiano", SIDPiano)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizionePiano = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    ' Testing HasRows directly is the same as the "= True" comparisons used in the
                    ' other readers.
                    If .HasRows Then
                        .Read()
                        DescrizionePiano = Trim(.GetString(0))
                    Else
                        ' With no row, the SIDPiano text becomes the description.
                        DescrizionePiano = SIDPiano.ToString()
                    End If

                    .Close()
                End With
            End If
            Connection.Close()
        End If

    End Sub

    'Legge la descrizione di una room dal database
    Public Sub LeggiDescrizioneRoom(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal VersioneDatabase As Version, _
                                    ByVal SIDOrganizzazione As System.Guid, _
                                    ByVal SIDArea As System.Guid, _
                                    ByVal SIDSito As System.Guid, _
                                    ByVal SIDBuilding As System.Guid, _
                                    ByVal SIDPiano As System.Guid, _
                                    ByVal SIDRoom As System.Guid, _
                                    ByRef DescrizioneRoom As String, _
                                    ByVal SIDPostazioneControllo As System.Guid _
                                   )

        ' System.Version compares component by component. Version 3.4.9 goes to
        ' LeggiDescrizioneRoom250, while 3.5.0 and 4.0 go to LeggiDescrizioneRoom350. New
        ' Version(3, 5) has an undefined build number, which compares lower than 0, so it is also
        ' routed to the older reader.
        If VersioneDatabase < New Version(3, 5, 0) Then
            LeggiDescrizioneRoom250(NomeServer, _
                                     NomeDataBase, _
                                     ConnectionTimeOut, _
                                     SIDOrganizzazione, _
                                     SIDArea, _
                                     SIDSito, _
                                     SIDBuilding, _
                                     SIDPiano, _
                                     SIDRoom, _
                                     DescrizioneRoom _
                                    )
        Else
            ' Only the newer reader receives SIDPostazioneControllo. The older one has no station
            ' check and no fixed-room values beyond GUID_SISTEMA.
            LeggiDescrizioneRoom350(NomeServer, _
                                     NomeDataBase, _
                                     ConnectionTimeOut, _
                                     SIDOrganizzazione, _
                                     SIDArea, _
                                     SIDSito, _
                                     SIDBuilding, _
                                     SIDPiano, _
                                     SIDRoom, _
                                     DescrizioneRoom, _
                                     SIDPostazioneControllo _
                                    )
        End If
    End Sub

    'Legge la descrizione di una room dal database
    Public Sub LeggiDescrizioneRoom250(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As System.Guid, _
                                    ByVal SIDArea As System.Guid, _
                                    ByVal SIDSito As System.Guid, _
                                    ByVal SIDBuilding As System.Guid, _
                                    ByVal SIDPiano As System.Guid, _
                                    ByVal SIDRoom As System.Guid, _
                                    ByRef DescrizioneRoom As String _
                                   )
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Errore As Boolean

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)


        'Questi campi oggetto hanno valori prefissati
        Select Case SIDRoom
            ' Only GUID_SISTEMA returns early here. That is the value LeggiOggettoPostazione250
            ' stores for GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO. Any other value,
            ' GUID_NULLO included, is looked up in Rooms.
            Case FunzioniDiStampa.GUID_SISTEMA
                DescrizioneRoom = ""
                Exit Sub
        End Select

        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            DescrizioneRoom = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select DescrizioneRoom"
            Sql &= _
              " from Rooms"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDArea = @SIDArea"
            Sql &= "   and SIDSito = @SIDSito"
            Sql &= "   and SIDBuilding = @SIDBuilding"
            Sql &= "   and SIDPiano = @SIDPiano"
            ' All six keys must match, so the room is found only under the exact organization,
            ' area, site, building and floor passed in.
            Sql &= "   and SIDRoom = @SIDRoom"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDArea", SIDArea)
            Comando.Parameters.AddWithValue("@SIDSito", SIDSito)
            Comando.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
            Comando.Parameters.AddWithValue("@SIDPiano", SIDPiano)
            Comando.Parameters.AddWithValue("@SIDRoom", SIDRoom)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizioneRoom = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        DescrizioneRoom = Trim(.GetString(0))
                    Else
                        ' When no row is found, the room GUID text is returned as the description.
                        DescrizioneRoom = SIDRoom.ToString()
                    End If

                    .Close()
                End With
            End If
            Connection.Close()
        End If

    End Sub

    'Legge la descrizione di una room dal database
    Public Sub LeggiDescrizioneRoom350(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As System.Guid, _
                                    ByVal SIDArea As System.Guid, _
                                    ByVal SIDSito As System.Guid, _
                                    ByVal SIDBuilding As System.Guid, _
                                    ByVal SIDPiano As System.Guid, _
                                    ByVal SIDRoom As System.Guid, _
                                    ByRef DescrizioneRoom As String, _
                                    ByVal SIDPostazioneControllo As System.Guid _
                                   )
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Errore As Boolean


        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' The control station is checked before the room. For GUID_NULLO, GUID_POSTAZIONE_CARICO
        ' or GUID_POSTAZIONE_SCARICO the description is empty whatever SIDRoom holds. For example,
        ' GUID_ROOM_INGRESSO paired with GUID_POSTAZIONE_CARICO prints nothing.
        Select Case SIDPostazioneControllo
            Case FunzioniDiStampa.GUID_NULLO, FunzioniDiStampa.GUID_POSTAZIONE_CARICO, FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                DescrizioneRoom = ""
                Exit Sub
        End Select

        'Questi campi oggetto hanno valori prefissati
        Select Case SIDRoom
            ' Unlike the older reader, an empty room GUID gives an empty string here. GUID_SISTEMA
            ' is not in this list, so it goes on to the database query.
            Case FunzioniDiStampa.GUID_NULLO
                DescrizioneRoom = ""
                Exit Sub
            ' These two room GUIDs never reach the database. Their text comes from the project
            ' resources Ingresso and Uscita, so it changes with those resources and not with the
            ' Rooms table.
            Case FunzioniDiStampa.GUID_ROOM_INGRESSO
                DescrizioneRoom = My.Resources.Ingresso
                Exit Sub
            Case FunzioniDiStampa.GUID_ROOM_USCITA
                DescrizioneRoom = My.Resources.Uscita
                Exit Sub
        End Select


        ' A connection is opened only for rooms that passed both sentinel checks.
        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            DescrizioneRoom = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select DescrizioneRoom"
            Sql &= _
              " from Rooms"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDArea = @SIDArea"
            Sql &= "   and SIDSito = @SIDSito"
            Sql &= "   and SIDBuilding = @SIDBuilding"
            Sql &= "   and SIDPiano = @SIDPiano"
            ' The six-key filter is the same as in the older reader. Only the early checks above
            ' differ between the two versions.
            Sql &= "   and SIDRoom = @SIDRoom"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDArea", SIDArea)
            Comando.Parameters.AddWithValue("@SIDSito", SIDSito)
            Comando.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
            Comando.Parameters.AddWithValue("@SIDPiano", SIDPiano)
            Comando.Parameters.AddWithValue("@SIDRoom", SIDRoom)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizioneRoom = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    If .HasRows = True Then
                        .Read()
                        DescrizioneRoom = Trim(.GetString(0))
                    Else
                        ' Unknown rooms fall back to the GUID text, as in every reader here.
                        DescrizioneRoom = SIDRoom.ToString()
                    End If

                    .Close()
                End With
            End If
            Connection.Close()
        End If

    End Sub

#End Region
    ''' <summary>
    ''' Reads a station's location chain, description, phone and e-mail by SIDPostazione. The five
    ''' location GUIDs are ByRef outputs in the same order the geographic readers take as input. On
    ''' paths that neither hit a fixed station nor find a row, those GUIDs keep the values the
    ''' caller passed in.
    ''' </summary>
    Public Sub LeggiOggettoPostazione250(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal ConnectionTimeOut As Short, _
                                         ByVal SIDOrganizzazione As System.Guid, _
                                         ByRef SIDArea As System.Guid, _
                                         ByRef SIDSito As System.Guid, _
                                         ByRef SIDBuilding As System.Guid, _
                                         ByRef SIDPiano As System.Guid, _
                                         ByRef SIDRoom As System.Guid, _
                                         ByVal SIDPostazione As System.Guid, _
                                         ByRef DescrizionePostazione As String, _
                                         ByRef Telefono As String, _
                                         ByRef EMail As String _
                                        )
        ' Lettura dei dati della postazione
        Dim Sql As String = ""
        Dim SPConnection As LanleRix.StoredProcedures.SP
        Dim Connection As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        ' c walks the column ordinals of the select list. Keeping it in step with that list is
        ' what maps each column to its output.
        Dim c As Integer

        ' Connessione al database
        SPConnection = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' The two fixed stations are answered from constants and resources without opening a
        ' connection.
        Select Case SIDPostazione
            Case FunzioniDiStampa.GUID_POSTAZIONE_CARICO
                ' Setting every level to GUID_SISTEMA makes the area, site, building and floor
                ' readers, and LeggiDescrizioneRoom250, return empty strings for this station.
                ' Only the Carico resource text then identifies it.
                SIDArea = FunzioniDiStampa.GUID_SISTEMA
                SIDSito = FunzioniDiStampa.GUID_SISTEMA
                SIDBuilding = FunzioniDiStampa.GUID_SISTEMA
                SIDPiano = FunzioniDiStampa.GUID_SISTEMA
                SIDRoom = FunzioniDiStampa.GUID_SISTEMA
                DescrizionePostazione = My.Resources.Carico
                Telefono = ""
                EMail = ""
                Exit Sub
            Case FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                SIDArea = FunzioniDiStampa.GUID_SISTEMA
                SIDSito = FunzioniDiStampa.GUID_SISTEMA
                SIDBuilding = FunzioniDiStampa.GUID_SISTEMA
                SIDPiano = FunzioniDiStampa.GUID_SISTEMA
                SIDRoom = FunzioniDiStampa.GUID_SISTEMA
                ' The unload station gets the same all-system location and differs only in its
                ' resource text.
                DescrizionePostazione = My.Resources.Scarico
                Telefono = ""
                EMail = ""
                Exit Sub
        End Select

        Connection = New SqlConnection(SPConnection.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connection.Open()
        Catch exc As Exception
            Errore = True
            DescrizionePostazione = exc.Message
            ' On failure all three strings carry the same message, while the five location GUIDs
            ' keep whatever the caller passed in.
            Telefono = exc.Message
            EMail = exc.Message
        End Try

        If Errore = False Then
            ' Inizializzazione della connessione
            Sql = _
              "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizionePostazione, Telefono, EMail"
            Sql &= _
              " from Postazioni"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The filter matches PostazionePresente, so the two routines agree on which
            ' SIDPostazione exists in an organization.
            Sql &= "   and SIDPostazione = @SIDPostazione"
            Comando = New SqlClient.SqlCommand(Sql, Connection)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

            ' Lancio effettivo della select
            Try
                Reader = Comando.ExecuteReader()
            Catch exc As Exception
                Errore = True
                DescrizionePostazione = exc.Message
                Telefono = exc.Message
                EMail = exc.Message
            End Try

            ' Lettura dei dati della postazione
            If Errore = False Then
                With Reader
                    ' The Try has no Catch. An exception from a getter still leaves the routine
                    ' after the Finally block and reaches the caller, with some outputs possibly
                    ' already overwritten.
                    Try
                    If .HasRows = True Then
                        .Read()
                        c = 0
                        ' Ordinals 0 to 4 are the five GUID columns and 5 to 7 the three strings,
                        ' in select-list order. After the fifth GetGuid, c is 4; the next
                        ' increment makes it 5 for DescrizionePostazione. If a column is added or
                        ' moved in the SELECT, these reads must move with it.
                        SIDArea = .GetGuid(c)
                        c += 1
                        SIDSito = .GetGuid(c)
                        c += 1
                        SIDBuilding = .GetGuid(c)
                        c += 1
                        SIDPiano = .GetGuid(c)
                        c += 1
                        SIDRoom = .GetGuid(c)
                        c += 1
                        DescrizionePostazione = Trim(.GetString(c))
                        c += 1
                        Telefono = Trim(.GetString(c))
                        c += 1
                        EMail = Trim(.GetString(c))
                    Else
                        ' With no matching row, the GUID text fills all three strings and the
                        ' location GUIDs are left unchanged.
                        DescrizionePostazione = SIDPostazione.ToString()
                        Telefono = SIDPostazione.ToString()
                        EMail = SIDPostazione.ToString()
                    End If

                    Finally
                    ' The reader and the connection are closed also when a getter throws.
                    .Close()
                    Connection.Close()
                    End Try
                End With
            End If
            ' When ExecuteReader failed, the Finally block was never entered, so this close
            ' releases the connection. On the success path it runs on an already closed
            ' connection, which SqlConnection.Close accepts without effect.
            Connection.Close()
        End If

    End Sub

End Module

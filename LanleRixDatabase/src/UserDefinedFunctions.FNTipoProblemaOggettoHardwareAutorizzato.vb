' Two SQL CLR scalar functions decide whether a problem type, given as up to three levels of
' problem-type GUIDs, may be applied to one hardware item of a SIDOrganizzazione, and return a
' SqlBoolean. Both return True at once when SIDTipoProblema1 equals GUID_NULLO. Otherwise they
' open the in-process context connection and run a fixed chain of queries, where each step runs
' only if the one before it succeeded. FNTipoProblemaOggettoHardwareAutorizzato goes through the
' hardware's type, producer and model and then through per-object level tables.
' FNTipoProblemaOggettoHardwareInPostazioneAutorizzata goes through the hardware's SIDPostazione
' and its SIDTipoPostazione and then through per-postazione level tables. A query that throws sets
' an error flag that is never cleared, so every later step is skipped and the function returns
' False.
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.SqlServer.Server
Imports System.Data.SqlTypes






Imports System.Security.Cryptography


Partial Public Class UserDefinedFunctions

#Region "TipiProblema - Gestione autorizzazioni hardware"

#Region "Gestione autorizzazioni hardware"

    ''' <summary>
    ''' Returns True when SIDTipoProblema1 is GUID_NULLO. Otherwise it returns True only when the
    ''' hardware's type/producer/model triple passes dbo.FNTipoProblemaTipoHardwareAutorizzato and
    ''' every non-null problem level passes its per-object table, checked in the order 1, 2, 3.
    ''' Example: SIDTipoProblema1 and SIDTipoProblema2 are set and SIDTipoProblema3 is GUID_NULLO;
    ''' the Hardware row is found, the type function returns True, and the first row at levels 1 and
    ''' 2 carries a True flag, so the result is True and level 3 is never queried.
    ''' DataAccessKind.Read is what lets the body read through the context connection.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaOggettoHardwareAutorizzato( _
                    ByVal SIDOrganizzazione As SqlGuid, _
                 ByVal SIDTipoProblema1 As SqlGuid, _
                 ByVal SIDTipoProblema2 As SqlGuid, _
                 ByVal SIDTipoProblema3 As SqlGuid, _
                 ByVal SIDHardware As SqlGuid) _
             As SqlBoolean
        'eseguo il controllo
        Dim SqlCmd As SqlCommand = Nothing
        ' One reader variable is reused for every query on the single connection, so each reader
        ' is closed before the next ExecuteReader.
        Dim sqlDtr As SqlDataReader = Nothing
        ' Column ordinal for the reader's Get calls; it is reset to 0 before each row is read and
        ' advanced by one per column.
        Dim Condizione As Integer
        Dim sSQL As String = ""
        ' Set when any ExecuteReader throws and never reset, so one failure skips every later step
        ' and the result stays False.
        Dim Errore As Boolean = False
        ' SIDHardware column of the first row read from a level table; it is compared with
        ' SIDHardware and with GUID_NULLO.
        Dim SIDOggettoHardwareAutorizzato As System.Guid = GUID_NULLO
        ' Flag returned by dbo.FNTipoProblemaAutorizzazionePerOggettiHardware for the row being
        ' read.
        Dim Autorizzato As Boolean = False
        ' These three stay GUID_NULLO unless the Hardware row is found, and if any of them is
        ' still GUID_NULLO the check stops with False.
        Dim SIDTipoHardwareAutorizzato As System.Guid = GUID_NULLO
        Dim SIDProduttoreHardwareAutorizzato As System.Guid = GUID_NULLO
        Dim SIDModelloHardwareAutorizzato As System.Guid = GUID_NULLO
        ' Result of dbo.FNTipoProblemaTipoHardwareAutorizzato; it stays False when that query
        ' fails or yields no row.
        Dim TipoOggettoHardwareAutorizzato As Boolean = False
        'preparo
        Dim Autorizzazione As SqlBoolean = False
        ' Autorizzazione starts False, so every path that does not set it explicitly returns
        ' False.
        Condizione = 0
        '
        If SIDTipoProblema1 = GUID_NULLO Then
            'abilita sempre
            Autorizzazione = True
        Else
            'controllo nei tipi hardware abilitati

            'apro la connessione
            Using sqlCn As New SqlClient.SqlConnection("context connection=true")
            ' The context connection runs inside the caller's session and transaction, so the
            ' queries see the caller's data; the Using block closes it on every exit path.
            sqlCn.Open()
            '
            sSQL = "select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
            sSQL = sSQL & " from Hardware"
            ' The GUIDs are written into the text as quoted strings from ToString, and SQL Server
            ' converts them to uniqueidentifier when it compares them.
            sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            sSQL = sSQL & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            'leggo il tipo hardware, il produttore e il modello associati all'hardware
            '  di cui verificare l'autorizzazione
            'preparo il command
            SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
            'leggo
            Try
                ' If this throws, the three hardware GUIDs stay GUID_NULLO and the authorisation
                ' test below fails.
                sqlDtr = SqlCmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                With sqlDtr
                    ' With no matching Hardware row nothing is read. Only the first row is ever
                    ' read.
                    If .HasRows Then
                        'lettura
                        .Read()
                        'imposto la condizione iniziale
                        Condizione = 0
                        ' Columns are read by ordinal 0, 1, 2 in select-list order, so changing
                        ' the select list means changing these reads.
                        SIDTipoHardwareAutorizzato = .GetGuid(Condizione)
                        Condizione = Condizione + 1
                        SIDProduttoreHardwareAutorizzato = .GetGuid(Condizione)
                        Condizione = Condizione + 1
                        SIDModelloHardwareAutorizzato = .GetGuid(Condizione)
                    End If
                End With
                ' Closing frees the connection for the next command built on sqlCn.
                sqlDtr.Close()
                sqlDtr = Nothing
            End If
            'controllo autorizzazione
            If SIDTipoHardwareAutorizzato <> GUID_NULLO And SIDProduttoreHardwareAutorizzato <> GUID_NULLO And SIDModelloHardwareAutorizzato <> GUID_NULLO Then
                'verifico l'autorizzazione
                sSQL = "select dbo.FNTipoProblemaTipoHardwareAutorizzato("
                ' Parameter order is SIDOrganizzazione, the three problem levels, then type,
                ' producer and model, each passed as a quoted string literal.
                sSQL = sSQL & "'" & SIDOrganizzazione.ToString & "',"
                sSQL = sSQL & "'" & SIDTipoProblema1.ToString & "',"
                sSQL = sSQL & "'" & SIDTipoProblema2.ToString & "',"
                sSQL = sSQL & "'" & SIDTipoProblema3.ToString & "',"
                sSQL = sSQL & "'" & SIDTipoHardwareAutorizzato.ToString & "',"
                sSQL = sSQL & "'" & SIDProduttoreHardwareAutorizzato.ToString & "',"
                sSQL = sSQL & "'" & SIDModelloHardwareAutorizzato.ToString & "')"
                'preparo il command
                SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                'leggo
                Try
                    ' A failure here leaves TipoOggettoHardwareAutorizzato False, so none of the
                    ' per-object levels is checked.
                    sqlDtr = SqlCmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    With sqlDtr
                        If .HasRows Then
                            'lettura
                            .Read()
                            'imposto la condizione iniziale
                            Condizione = 0
                            ' The scalar result must be a bit for GetBoolean. Its value decides
                            ' whether the per-object checks below run at all.
                            TipoOggettoHardwareAutorizzato = .GetBoolean(Condizione)
                        End If
                    End With
                    sqlDtr.Close()
                    sqlDtr = Nothing
                    '
                    If TipoOggettoHardwareAutorizzato = True AndAlso SIDTipoProblema1 <> GUID_NULLO Then
                        'imposto come NESSUNO
                        SIDOggettoHardwareAutorizzato = GUID_NULLO
                        'controllo se l'oggetto hardware di cui verificare l'autorizzazione
                        '  è autorizzato
                        'verifico prima se sono autorizzati gli hardware
                        sSQL = "select SIDHardware,"
                        ' Level 1 reads rows of TipiProblema1OggettiHardwareAutorizzati for this
                        ' SIDOrganizzazione and SIDTipoProblema1 whose SIDHardware is either
                        ' GUID_NULLO or this hardware. The test below treats a GUID_NULLO row as
                        ' matching any hardware.
                        sSQL = sSQL & "    dbo.FNTipoProblemaAutorizzazionePerOggettiHardware('" & SIDOrganizzazione.ToString & "',"
                        sSQL = sSQL & "   '" & SIDTipoProblema1.ToString & "',"
                        ' At level 1 the row-level function gets GUID_NULLO for levels 2 and 3;
                        ' the later queries fill these in one level at a time.
                        sSQL = sSQL & "   '" & GUID_NULLO.ToString & "',"
                        sSQL = sSQL & "   '" & GUID_NULLO.ToString & "')"
                        sSQL = sSQL & " from TipiProblema1OggettiHardwareAutorizzati"
                        sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        sSQL = sSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        sSQL = sSQL & "   and (SIDHardware = '" & GUID_NULLO.ToString & "'"
                        sSQL = sSQL & "    or SIDHardware = '" & SIDHardware.ToString & "')"
                        'leggo
                        'preparo il command
                        SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                        'leggo
                        Try
                            ' A failure here leaves Autorizzazione at its initial False.
                            sqlDtr = SqlCmd.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                        End Try
                        If Not Errore Then
                            With sqlDtr
                                ' Only the first returned row is read. The query has no ORDER BY,
                                ' so when both a GUID_NULLO row and a row for this hardware exist,
                                ' the server decides which one comes first.
                                If .HasRows Then
                                    'lettura
                                    .Read()
                                    'imposto la condizione iniziale
                                    Condizione = 0
                                    ' Ordinal 0 is SIDHardware and ordinal 1 is the row-level
                                    ' function's flag, matching the select list.
                                    SIDOggettoHardwareAutorizzato = .GetGuid(Condizione)
                                    Condizione = Condizione + 1
                                    Autorizzato = .GetBoolean(Condizione)
                                    '
                                    If (SIDOggettoHardwareAutorizzato = SIDHardware Or _
                                        SIDOggettoHardwareAutorizzato = GUID_NULLO) And _
                                        Autorizzato = True Then
                                        'lettura a livello 3
                                        Autorizzazione = True
                                    Else
                                        ' The WHERE clause returns only rows whose SIDHardware is
                                        ' GUID_NULLO or SIDHardware, so the identity test holds
                                        ' for any row read, and this branch is reached when the
                                        ' flag is False.
                                        Autorizzazione = False
                                    End If
                                Else
                                    'nessuna autorizzazione al livello 3
                                    Autorizzazione = False
                                End If
                            End With
                            ' Level 2 is attempted only if level 1 set True and SIDTipoProblema2
                            ' is not GUID_NULLO; otherwise the level 1 outcome is returned.
                            sqlDtr.Close()
                            sqlDtr = Nothing
                            'leggo il problema di secondo livello
                            If Autorizzazione = True AndAlso _
                            SIDTipoProblema2 <> GUID_NULLO Then
                                ' Reset to False before level 2, so a failed query or a missing
                                ' row at this level denies instead of keeping the True from level
                                ' 1.
                                Autorizzazione = False
                                'leggo 
                                SIDOggettoHardwareAutorizzato = GUID_NULLO
                                'controllo se l'oggetto hardware di cui verificare l'autorizzazione
                                '  è autorizzato
                                'verifico prima se sono autorizzati gli hardware
                                sSQL = "select SIDHardware,"
                                ' Level 2 repeats the level 1 lookup against
                                ' TipiProblema2OggettiHardwareAutorizzati. It adds a filter on
                                ' SIDTipoProblema2 and passes levels 1 and 2 to the row-level
                                ' function, with GUID_NULLO for level 3.
                                sSQL = sSQL & "    dbo.FNTipoProblemaAutorizzazionePerOggettiHardware('" & SIDOrganizzazione.ToString & "',"
                                sSQL = sSQL & "   '" & SIDTipoProblema1.ToString & "',"
                                sSQL = sSQL & "   '" & SIDTipoProblema2.ToString & "',"
                                sSQL = sSQL & "   '" & GUID_NULLO.ToString & "')"
                                sSQL = sSQL & " from TipiProblema2OggettiHardwareAutorizzati"
                                sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                sSQL = sSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                ' The extra key column means a level 2 row applies only under this
                                ' exact pair of level 1 and level 2 types.
                                sSQL = sSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                sSQL = sSQL & "   and (SIDHardware = '" & GUID_NULLO.ToString & "'"
                                sSQL = sSQL & "    or SIDHardware = '" & SIDHardware.ToString & "')"
                                'leggo
                                'preparo il command
                                SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                                'leggo
                                Try
                                    ' A failure here returns False, because Autorizzazione was
                                    ' already reset.
                                    sqlDtr = SqlCmd.ExecuteReader()
                                Catch ex As Exception
                                    Errore = True
                                End Try
                                If Not Errore Then
                                    With sqlDtr
                                        ' With no level 2 row the result is False even though
                                        ' level 1 allowed; a level is skipped only when its GUID
                                        ' is GUID_NULLO.
                                        If .HasRows Then
                                            'lettura
                                            .Read()
                                            'imposto la condizione iniziale
                                            Condizione = 0
                                            ' Same column layout as level 1: SIDHardware at
                                            ' ordinal 0 and the flag at ordinal 1.
                                            SIDOggettoHardwareAutorizzato = .GetGuid(Condizione)
                                            Condizione = Condizione + 1
                                            Autorizzato = .GetBoolean(Condizione)
                                            '
                                            If (SIDOggettoHardwareAutorizzato = SIDHardware Or _
                                                SIDOggettoHardwareAutorizzato = GUID_NULLO) And _
                                                Autorizzato = True Then
                                                'lettura a livello 3
                                                Autorizzazione = True
                                            Else
                                                ' Reached when the first row's flag is False, for
                                                ' the same reason as at level 1.
                                                Autorizzazione = False
                                            End If
                                        Else
                                            'nessuna autorizzazione al livello 3
                                            Autorizzazione = False
                                        End If
                                    End With
                                    ' Level 3 runs only if level 2 set True and SIDTipoProblema3
                                    ' is not GUID_NULLO.
                                    sqlDtr.Close()
                                    sqlDtr = Nothing
                                    'leggo il problema di terzo livello
                                    If Autorizzazione = True AndAlso SIDTipoProblema3 <> GUID_NULLO Then
                                        'inizializzo
                                        Autorizzazione = False
                                        ' Cleared so that nothing left over from level 2 is
                                        ' compared if no level 3 row is read.
                                        SIDOggettoHardwareAutorizzato = GUID_NULLO
                                        'controllo se l'oggetto hardware di cui verificare l'autorizzazione
                                        '  è autorizzato
                                        'verifico prima se sono autorizzati gli hardware
                                        sSQL = "select SIDHardware,"
                                        ' Level 3 passes all three problem levels to the row-level
                                        ' function and filters
                                        ' TipiProblema3OggettiHardwareAutorizzati on all three
                                        ' keys as well as SIDHardware.
                                        sSQL = sSQL & "    dbo.FNTipoProblemaAutorizzazionePerOggettiHardware('" & SIDOrganizzazione.ToString & "',"
                                        sSQL = sSQL & "   '" & SIDTipoProblema1.ToString & "',"
                                        sSQL = sSQL & "   '" & SIDTipoProblema2.ToString & "',"
                                        sSQL = sSQL & "   '" & SIDTipoProblema3.ToString & "')"
                                        sSQL = sSQL & " from TipiProblema3OggettiHardwareAutorizzati"
                                        sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        sSQL = sSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                        sSQL = sSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                        ' Example: for the levels A/B/C, only rows keyed A, B, C
                                        ' with SIDHardware equal to GUID_NULLO or this hardware
                                        ' are considered.
                                        sSQL = sSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                        sSQL = sSQL & "   and (SIDHardware = '" & GUID_NULLO.ToString & "'"
                                        sSQL = sSQL & "    or SIDHardware = '" & SIDHardware.ToString & "')"
                                        'leggo
                                        'preparo il command
                                        SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                                        'leggo
                                        Try
                                            ' A failure here returns False, because Autorizzazione
                                            ' was reset at the start of this level.
                                            sqlDtr = SqlCmd.ExecuteReader()
                                        Catch ex As Exception
                                            Errore = True
                                        End Try
                                        If Not Errore Then
                                            With sqlDtr
                                                ' With no level 3 row the result is False whatever
                                                ' levels 1 and 2 decided.
                                                If .HasRows Then
                                                    'lettura
                                                    .Read()
                                                    'imposto la condizione iniziale
                                                    Condizione = 0
                                                    ' Same two-column layout as the earlier levels.
                                                    SIDOggettoHardwareAutorizzato = .GetGuid(Condizione)
                                                    Condizione = Condizione + 1
                                                    Autorizzato = .GetBoolean(Condizione)
                                                    '
                                                    If (SIDOggettoHardwareAutorizzato = SIDHardware Or _
                                                        SIDOggettoHardwareAutorizzato = GUID_NULLO) And _
                                                        Autorizzato = True Then
                                                        'lettura a livello 3
                                                        Autorizzazione = True
                                                    Else
                                                        ' Reached when the first level 3 row's flag is
                                                        ' False.
                                                        Autorizzazione = False
                                                    End If
                                                Else
                                                    'nessuna autorizzazione al livello 3
                                                    Autorizzazione = False
                                                End If
                                            End With
                                            ' Level 3 is the last check, so the value set above is
                                            ' what the function returns.
                                            sqlDtr.Close()
                                            sqlDtr = Nothing
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            End Using
        End If
        'restituisco il risultato
        Return Autorizzazione
    End Function

    ''' <summary>
    ''' Applies the same gate as the function above, but judges the hardware through its
    ''' SIDPostazione. It reads the hardware's SIDPostazione from Hardware and that postazione's
    ''' SIDTipoPostazione from Postazioni. It passes the problem levels and that SIDTipoPostazione
    ''' to dbo.FNTipoProblemaTipoPostazioneAutorizzato, then checks each non-null level against
    ''' TipiProblemaNPostazioniAutorizzate. Example: if SIDTipoProblema1 is set and the hardware has
    ''' no Hardware row, or its SIDPostazione equals GUID_NULLO, every query after the first is
    ''' skipped and the result is False.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaOggettoHardwareInPostazioneAutorizzata( _
                    ByVal SIDOrganizzazione As SqlGuid, _
                 ByVal SIDTipoProblema1 As SqlGuid, _
                 ByVal SIDTipoProblema2 As SqlGuid, _
                 ByVal SIDTipoProblema3 As SqlGuid, _
                 ByVal SIDHardware As SqlGuid) _
             As SqlBoolean
        'eseguo il controllo
        Dim SqlCmd As SqlCommand = Nothing
        ' One reader variable is reused for every query, so each reader is closed before the next
        ' command runs.
        Dim sqlDtr As SqlDataReader = Nothing
        ' Column ordinal for the Get calls, reset to 0 before each row.
        Dim Condizione As Integer
        Dim sSQL As String = ""
        ' Set by any failing ExecuteReader and never cleared, so the remaining steps are skipped
        ' and False is returned.
        Dim Errore As Boolean = False
        Dim SIDOggettoHardwareAutorizzato As System.Guid = GUID_NULLO
        Dim Autorizzato As Boolean = False
        ' Postazione of the hardware. It stays GUID_NULLO when the Hardware row is missing or the
        ' first query fails, and that ends the check with False.
        Dim SIDPostazione As System.Guid = GUID_NULLO
        ' SIDPostazione column of the first row read from a level table; it is compared with
        ' SIDPostazione and with GUID_NULLO.
        Dim SIDPostazioneAutorizzata As System.Guid = GUID_NULLO
        ' SIDTipoPostazione read from Postazioni for SIDPostazione; if it is still GUID_NULLO, the
        ' type check and all levels are skipped.
        Dim SIDTipoPostazioneAutorizzato As System.Guid = GUID_NULLO
        ' Result of dbo.FNTipoProblemaTipoPostazioneAutorizzato; it gates every per-postazione
        ' level check.
        Dim TipoPostazioneAutorizzato As Boolean = False
        'preparo
        Dim Autorizzazione As SqlBoolean = False
        ' Autorizzazione starts False, so any path that does not set it explicitly returns False.
        Condizione = 0
        '
        If SIDTipoProblema1 = GUID_NULLO Then
            'abilita sempre
            Autorizzazione = True
        Else
            'controllo nei tipi postazione abilitati

            'apro la connessione
            Using sqlCn As New SqlClient.SqlConnection("context connection=true")
            ' Context connection inside the caller's session and transaction; the Using block
            ' closes it on every exit path.
            sqlCn.Open()
            '
            sSQL = "select SIDPostazione"
            sSQL = sSQL & " from Hardware"
            ' The GUIDs are embedded as quoted strings and converted to uniqueidentifier by SQL
            ' Server.
            sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            sSQL = sSQL & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            'leggo la postazione dell'hardware di cui verificare l'autorizzazione
            'preparo il command
            SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
            'leggo
            Try
                ' If this throws, SIDPostazione stays GUID_NULLO and the next block is skipped.
                sqlDtr = SqlCmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                With sqlDtr
                    ' With no Hardware row nothing is read. Otherwise only the first row is used.
                    If .HasRows Then
                        'lettura
                        .Read()
                        'imposto la condizione iniziale
                        Condizione = 0
                        ' Only the SIDPostazione column is selected, so ordinal 0 is the only
                        ' read.
                        SIDPostazione = .GetGuid(Condizione)
                    End If
                End With
                sqlDtr.Close()
                sqlDtr = Nothing
            End If
            '
            If SIDPostazione <> GUID_NULLO Then
                ' Runs only when the hardware has a postazione; otherwise the function returns
                ' False.
                sSQL = "select SIDTipoPostazione"
                sSQL = sSQL & " from Postazioni"
                sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                sSQL = sSQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                'preparo il command
                SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                'leggo
                Try
                    ' A failure here leaves SIDTipoPostazioneAutorizzato at GUID_NULLO.
                    sqlDtr = SqlCmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    With sqlDtr
                        If .HasRows Then
                            'lettura
                            .Read()
                            'imposto la condizione iniziale
                            Condizione = 0
                            ' Ordinal 0 is SIDTipoPostazione, the only selected column.
                            SIDTipoPostazioneAutorizzato = .GetGuid(Condizione)
                        End If
                    End With
                    ' Closed before the type-level query reuses the connection.
                    sqlDtr.Close()
                    sqlDtr = Nothing
                    '
                    If SIDTipoPostazioneAutorizzato <> GUID_NULLO Then
                        'verifico l'autorizzazione
                        sSQL = "select dbo.FNTipoProblemaTipoPostazioneAutorizzato("
                        ' Parameter order is SIDOrganizzazione, the three problem levels, then
                        ' SIDTipoPostazioneAutorizzato, each as a quoted literal.
                        sSQL = sSQL & "'" & SIDOrganizzazione.ToString & "',"
                        sSQL = sSQL & "'" & SIDTipoProblema1.ToString & "',"
                        sSQL = sSQL & "'" & SIDTipoProblema2.ToString & "',"
                        sSQL = sSQL & "'" & SIDTipoProblema3.ToString & "',"
                        sSQL = sSQL & "'" & SIDTipoPostazioneAutorizzato.ToString & "')"
                        'preparo il command
                        SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                        'leggo
                        Try
                            ' A failure here leaves TipoPostazioneAutorizzato False, so no level
                            ' table is read.
                            sqlDtr = SqlCmd.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                        End Try
                        If Not Errore Then
                            With sqlDtr
                                If .HasRows Then
                                    'lettura
                                    .Read()
                                    'imposto la condizione iniziale
                                    Condizione = 0
                                    ' The scalar result must be a bit for GetBoolean.
                                    TipoPostazioneAutorizzato = .GetBoolean(Condizione)
                                End If
                            End With
                            ' The per-postazione levels below run only if the type-level function
                            ' returned True.
                            sqlDtr.Close()
                            sqlDtr = Nothing
                            '
                            If TipoPostazioneAutorizzato = True AndAlso SIDTipoProblema1 <> GUID_NULLO Then
                                'imposto come NESSUNO
                                SIDPostazioneAutorizzata = GUID_NULLO
                                'controllo se l'oggetto hardware di cui verificare l'autorizzazione
                                '  è contenuto in una postazione autorizzata
                                'verifico prima da tipi problema primo livello
                                sSQL = "select SIDPostazione,"
                                'verifico prima se sono autorizzati gli hardware
                                sSQL = sSQL & "    dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti('" & SIDOrganizzazione.ToString & "',"
                                ' Level 1 reads TipiProblema1PostazioniAutorizzate for this
                                ' SIDOrganizzazione and SIDTipoProblema1. The row-level function
                                ' gets GUID_NULLO for levels 2 and 3.
                                sSQL = sSQL & "   '" & SIDTipoProblema1.ToString & "',"
                                sSQL = sSQL & "   '" & GUID_NULLO.ToString & "',"
                                sSQL = sSQL & "   '" & GUID_NULLO.ToString & "')"
                                sSQL = sSQL & " from TipiProblema1PostazioniAutorizzate"
                                sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                sSQL = sSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                ' A row whose SIDPostazione is GUID_NULLO is accepted by the test
                                ' below as matching any postazione.
                                sSQL = sSQL & "   and (SIDPostazione = '" & GUID_NULLO.ToString & "'"
                                sSQL = sSQL & "    or SIDPostazione = '" & SIDPostazione.ToString & "')"
                                'leggo
                                'preparo il command
                                SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                                'leggo
                                Try
                                    ' A failure here returns False, because Autorizzazione is
                                    ' still at its initial False.
                                    sqlDtr = SqlCmd.ExecuteReader()
                                Catch ex As Exception
                                    Errore = True
                                End Try
                                If Not Errore Then
                                    With sqlDtr
                                        ' Only the first returned row is read. With no ORDER BY,
                                        ' the server decides which of a GUID_NULLO row and a row
                                        ' for this postazione comes first.
                                        If .HasRows Then
                                            'lettura
                                            .Read()
                                            'imposto la condizione iniziale
                                            Condizione = 0
                                            ' Ordinal 0 is SIDPostazione and ordinal 1 is the
                                            ' row-level function's flag.
                                            SIDPostazioneAutorizzata = .GetGuid(Condizione)
                                            Condizione = Condizione + 1
                                            ' The WHERE clause already limits SIDPostazione to the
                                            ' two accepted values, so the outcome here depends on
                                            ' this flag.
                                            Autorizzato = .GetBoolean(Condizione)
                                            'controllo
                                            If (SIDPostazioneAutorizzata = SIDPostazione Or _
                                                SIDPostazioneAutorizzata = GUID_NULLO) And _
                                                Autorizzato = True Then
                                                'lettura a livello 3
                                                Autorizzazione = True
                                            Else
                                                ' Reached when the first row's flag is False.
                                                Autorizzazione = False
                                            End If
                                        Else
                                            'nessuna autorizzazione al livello 3
                                            Autorizzazione = False
                                        End If
                                    End With
                                    ' Level 2 is attempted only if level 1 allowed and
                                    ' SIDTipoProblema2 is not GUID_NULLO.
                                    sqlDtr.Close()
                                    sqlDtr = Nothing
                                    'leggo il problema di secondo livello
                                    If Autorizzazione = True AndAlso SIDTipoProblema2 <> GUID_NULLO Then
                                        'inizializzo
                                        Autorizzazione = False
                                        ' Together with the reset above, this means that an error
                                        ' or a missing row at level 2 returns False.
                                        SIDPostazioneAutorizzata = GUID_NULLO
                                        ' Level 2 passes levels 1 and 2 to the row-level function,
                                        ' with GUID_NULLO for level 3.
                                        sSQL = "select SIDPostazione,"
                                        'verifico prima se sono autorizzati gli hardware
                                        sSQL = sSQL & "    dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti('" & SIDOrganizzazione.ToString & "',"
                                        sSQL = sSQL & "   '" & SIDTipoProblema1.ToString & "',"
                                        sSQL = sSQL & "   '" & SIDTipoProblema2.ToString & "',"
                                        sSQL = sSQL & "   '" & GUID_NULLO.ToString & "')"
                                        ' Same shape as level 1, with an extra filter on
                                        ' SIDTipoProblema2.
                                        sSQL = sSQL & " from TipiProblema2PostazioniAutorizzate"
                                        sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        sSQL = sSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                        sSQL = sSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                        ' GUID_NULLO or this postazione, as at level 1.
                                        sSQL = sSQL & "   and (SIDPostazione = '" & GUID_NULLO.ToString & "'"
                                        sSQL = sSQL & "    or SIDPostazione = '" & SIDPostazione.ToString & "')"
                                        'leggo
                                        'preparo il command
                                        SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                                        'leggo
                                        Try
                                            ' A failure here returns False, because of the reset.
                                            sqlDtr = SqlCmd.ExecuteReader()
                                        Catch ex As Exception
                                            Errore = True
                                        End Try
                                        If Not Errore Then
                                            With sqlDtr
                                                ' With no level 2 row the result is False even
                                                ' though level 1 allowed.
                                                If .HasRows Then
                                                    'lettura
                                                    .Read()
                                                    'imposto la condizione iniziale
                                                    Condizione = 0
                                                    ' Same two-column layout as level 1.
                                                    SIDPostazioneAutorizzata = .GetGuid(Condizione)
                                                    Condizione = Condizione + 1
                                                    ' A NULL flag counts as not authorised; AndAlso
                                                    ' skips GetBoolean when the column is NULL.
                                                    Autorizzato = Not .IsDBNull(Condizione) AndAlso .GetBoolean(Condizione)
                                                    'controllo
                                                    If (SIDPostazioneAutorizzata = SIDPostazione Or _
                                                        SIDPostazioneAutorizzata = GUID_NULLO) And _
                                                        Autorizzato = True Then
                                                        'lettura a livello 3
                                                        Autorizzazione = True
                                                    Else
                                                        ' Reached when the flag is False or NULL.
                                                        Autorizzazione = False
                                                    End If
                                                Else
                                                    'nessuna autorizzazione al livello 3
                                                    Autorizzazione = False
                                                End If
                                            End With
                                            ' Level 3 runs only if level 2 allowed and
                                            ' SIDTipoProblema3 is not GUID_NULLO.
                                            sqlDtr.Close()
                                            sqlDtr = Nothing
                                            'leggo il problema di terzo livello
                                            If Autorizzazione = True AndAlso SIDTipoProblema3 <> GUID_NULLO Then
                                                'inizializzo
                                                Autorizzazione = False
                                                ' Cleared so that no value from level 2 is compared
                                                ' if no level 3 row is read.
                                                SIDPostazioneAutorizzata = GUID_NULLO
                                                'verifico prima se sono autorizzati gli hardware
                                                sSQL = "select SIDPostazione,"
                                                ' Level 3 passes all three problem levels to the
                                                ' row-level function.
                                                sSQL = sSQL & "    dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti('" & SIDOrganizzazione.ToString & "',"
                                                sSQL = sSQL & "   '" & SIDTipoProblema1.ToString & "',"
                                                sSQL = sSQL & "   '" & SIDTipoProblema2.ToString & "',"
                                                sSQL = sSQL & "   '" & SIDTipoProblema3.ToString & "')"
                                                ' Rows must match SIDOrganizzazione and all three
                                                ' problem levels, and have SIDPostazione equal to
                                                ' GUID_NULLO or this postazione.
                                                sSQL = sSQL & " from TipiProblema3PostazioniAutorizzate"
                                                sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                sSQL = sSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                sSQL = sSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                sSQL = sSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                                sSQL = sSQL & "   and (SIDPostazione = '" & GUID_NULLO.ToString & "'"
                                                sSQL = sSQL & "    or SIDPostazione = '" & SIDPostazione.ToString & "')"
                                                'leggo
                                                'preparo il command
                                                SqlCmd = New SqlClient.SqlCommand(sSQL, sqlCn)
                                                'leggo
                                                Try
                                                    ' A failure here returns False, because
                                                    ' Autorizzazione was reset at the start of this
                                                    ' level.
                                                    sqlDtr = SqlCmd.ExecuteReader()
                                                Catch ex As Exception
                                                    Errore = True
                                                End Try
                                                If Not Errore Then
                                                    With sqlDtr
                                                        ' With no level 3 row the result is False whatever
                                                        ' the earlier levels decided.
                                                        If .HasRows Then
                                                            'lettura
                                                            .Read()
                                                            'imposto la condizione iniziale
                                                            Condizione = 0
                                                            ' Same two-column layout; GetBoolean is called on
                                                            ' ordinal 1 without a DBNull check.
                                                            SIDPostazioneAutorizzata = .GetGuid(Condizione)
                                                            Condizione = Condizione + 1
                                                            Autorizzato = .GetBoolean(Condizione)
                                                            'controllo
                                                            If (SIDPostazioneAutorizzata = SIDPostazione Or _
                                                                SIDPostazioneAutorizzata = GUID_NULLO) And _
                                                                Autorizzato = True Then
                                                                'lettura a livello 3
                                                                Autorizzazione = True
                                                            Else
                                                                ' Reached when the first level 3 row's flag is
                                                                ' False.
                                                                Autorizzazione = False
                                                            End If
                                                        Else
                                                            'nessuna autorizzazione al livello 3
                                                            Autorizzazione = False
                                                        End If
                                                    End With
                                                    ' Last level, so the value set above is what the
                                                    ' function returns.
                                                    sqlDtr.Close()
                                                    sqlDtr = Nothing
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            End Using
        End If
        'restituisco il risultato
        Return Autorizzazione
    End Function

#End Region

#End Region

End Class

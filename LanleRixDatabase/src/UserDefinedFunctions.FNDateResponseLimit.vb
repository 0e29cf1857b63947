' Computes a call's response deadline inside SQL Server through the context connection: the
' opening time plus the contract priority's response minutes, counted only inside the contract
' coverage's weekly time windows on days that WorkingDay accepts. It runs a fixed series of
' queries: the call's stored deadline, the coverage-period count, the call's suspension periods,
' the priority's MinutiResponse, and the weekday windows. Each reader is closed before the next
' command runs. The opening time is moved to a covered day, then the windows are placed on
' successive calendar weeks, with overlapping suspensions passed to RicalcolaCopertura, and their
' minutes are subtracted until the remainder ends inside one window. A failed query or missing
' data ends early with SqlDateTime.MinValue, SqlDateTime.MaxValue or the opening date.
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

#Region "FNDateResponseLimit"
''' <summary>
''' DataAccessKind.Read is what lets the function query tables through the context connection opened
''' below; without it the first ExecuteReader would fail.
''' </summary>
<Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
Public Shared Function FNDateResponseLimit(ByVal SIDOrganizzazione As SqlGuid, _
                                           ByVal SIDTipoChiamata As SqlGuid, _
                                           ByVal AnnoRiferimento As SqlInt16, _
                                           ByVal NumeroChiamata As SqlInt32, _
                                           ByVal SIDFornitore As SqlGuid, _
                                           ByVal SIDContratto As SqlGuid, _
                                           ByVal SIDCopertura As SqlGuid, _
                                           ByVal SIDPriorità As SqlGuid, _
                                           ByVal DataApertura As SqlDateTime _
                                           ) As SqlDateTime
    '*******************
    '*** Dichiarazioni delle variabili
    '*******************
    Dim Command As SqlCommand
    ' Only one connection is used, and the Finally block at the end disposes it on every return
    ' path, including the early Returns inside the Try.
    Dim Connection As SqlConnection
    Dim Reader As SqlDataReader = Nothing
    Dim DataOrarioDiCalcolo As DateTime
    Dim DataApp1 As DateTime
    Dim DataApp2 As DateTime
    Dim DataResultApp As SqlDateTime
    Dim Minuti As Double
    Dim DurataPeriodo As Double
    Dim CiSonoPeriodiDiCopertura As Boolean
    ' Sized from a count query and filled in DataSospensione order; each entry is a suspension
    ' window that overlapping coverage windows are checked against.
    Dim ListaPeriodiSospensione() As RecordPeriodoDiSospensione
    Dim CiSonoPeriodiDiSospensione As Integer
    Dim IndiceSospensione As Integer
    Dim i As Integer
    Dim Contatore As Integer
    Dim GiornoDellaSettimana As Integer ' va da 1 (Lunedi) a 7 (Domenica)
    Dim Quantita As Integer
    Dim ListaPeriodiDiCopertura() As RecordPeriodoDiCopertura
    Dim OraInizio As DateTime
    Dim OraFine As DateTime
    Dim NrPeriodiDiCopertura As Integer
    Dim NumeroSettimana As Integer
    Dim Setting As Boolean
    Dim appInteger1 As Integer
    Dim AppInteger2 As Integer
    ' Starts as the opening time and is moved forward to the real start of work: the first covered
    ' day, then the start of the first working window that ends after it.
    Dim DataScadenzaEffettiva As DateTime
    Dim FatteUnaVoltaLeModifichePerLaDataDiScadenza As Boolean
    ' Set when a suspension row has no reactivation date; while it stays True, no deadline is
    ' computed and SqlDateTime.MaxValue is returned.
    Dim FatteUnaVoltaLeModifichePerLeOre As Boolean
    Dim SIDOrganizzazioneDiComodo As System.Guid
    Dim Ryr As Integer
    Dim SolaFatturazione As Boolean
    Dim SqlSelect As String
    Dim FattaPrimaVoltaLeModifichePerLaDataDiScadenza As Boolean
    Dim FattoPrimaVoltaLeModifiche As Boolean
    '*******************
    '*** Inizio codice
    '*******************
    Setting = False
    DataResultApp = SqlDateTime.MinValue
    FatteUnaVoltaLeModifichePerLeOre = False
    FattaPrimaVoltaLeModifichePerLaDataDiScadenza = False
    Command = Nothing
    SqlSelect = ""
    SolaFatturazione = False

    ' The opening time is the base for all later shifting; it is also returned unchanged when the
    ' contract has no coverage periods or no response minutes.
    DataScadenzaEffettiva = CType(DataApertura, DateTime)

    ' A context connection runs in the caller's session and permits only one open reader, which is
    ' why every reader is closed before the next command.
    Connection = New SqlConnection("context connection=true")
    Connection.Open()
    Try

    ' With a GUID_NULLO supplier the stored DataScadenzaAttività is the answer. Otherwise a
    ' constant built from DATA_DUMMY is selected, and its value is never returned, so only a
    ' failure of this query changes the outcome.
    If SIDFornitore = GUID_NULLO Then
        SqlSelect = "select DataScadenzaAttività"
    Else
        SqlSelect = "select " & TimeToSQLString(DATA_DUMMY)
    End If
    SqlSelect = SqlSelect & " from StoricoChiamate"
    ' The key values are concatenated straight into the SQL text, GUIDs as quoted literals and the
    ' year and number as bare integers.
    SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    SqlSelect = SqlSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
    SqlSelect = SqlSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
    SqlSelect = SqlSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString

    Command = New SqlCommand(SqlSelect, Connection)
    ' Each query follows this pattern: an exception sets SolaFatturazione instead of propagating,
    ' and the matching Else branch further down then returns a fixed value.
    Try
        Reader = Command.ExecuteReader()
    Catch Ex2 As Exception
        SolaFatturazione = True
    End Try

    If SolaFatturazione = False Then
        With Reader
            If .HasRows Then
                .Read()
                Try
                    ' GetDateTime throws on a NULL column, so a call with no stored deadline
                    ' yields SqlDateTime.MinValue rather than an error.
                    DataResultApp = .GetDateTime(0)
                Catch ex As Exception
                    DataResultApp = SqlDateTime.MinValue
                End Try
            Else
                DataResultApp = SqlDateTime.MinValue
            End If
            .Close()
        End With

        If SIDFornitore = GUID_NULLO Then
            ' Returns the stored deadline, or MinValue when the call row is missing or its
            ' deadline is NULL.
            Return DataResultApp
        Else
            ' Coverage periods are counted first; with none, the opening date itself is returned
            ' as the deadline (the Else near the end).
            SqlSelect = "select count(*)"
            SqlSelect = SqlSelect & " from ContrattiTipiCoperturaPeriodi"
            SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SqlSelect = SqlSelect & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
            SqlSelect = SqlSelect & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            SqlSelect = SqlSelect & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
            Command = New SqlCommand(SqlSelect, Connection)

            Try
                Reader = Command.ExecuteReader()
            Catch Ex2 As Exception
                SolaFatturazione = True
            End Try

            If SolaFatturazione = False Then
                With Reader
                    If .HasRows Then
                        .Read()
                        NrPeriodiDiCopertura = .GetInt32(0)
                    End If
                    .Close()
                End With

                ' NrPeriodiDiCopertura stays 0 when the count yields no row, which takes the same
                ' path as an empty count.
                If NrPeriodiDiCopertura > 0 Then
                    '**************** Legge il numero di periodi di sospensione per questa richiesta****************

                    SqlSelect = "select count(*)"
                    SqlSelect = SqlSelect & " from StoricoChiamatePeriodiSospensione"
                    SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SqlSelect = SqlSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                    SqlSelect = SqlSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                    SqlSelect = SqlSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString
                    Command = New SqlCommand(SqlSelect, Connection)
                    Try
                        Reader = Command.ExecuteReader()
                    Catch Ex2 As Exception
                        SolaFatturazione = True
                    End Try

                    If SolaFatturazione = False Then
                        With Reader
                            If .HasRows Then
                                .Read()
                                ' Zero suspensions skips loading the list, and the later loop over
                                ' suspensions does not run.
                                CiSonoPeriodiDiSospensione = .GetInt32(0)
                            End If
                            .Close()
                        End With

                        If CiSonoPeriodiDiSospensione > 0 Then
                            ' Upper bound count minus 1 gives exactly one slot per row counted
                            ' above; the next query fills the slots in order.
                            ReDim ListaPeriodiSospensione(CiSonoPeriodiDiSospensione - 1)
                            '****************

                            SqlSelect = "select DataSospensione, DataRiattivazione"
                            SqlSelect = SqlSelect & " from StoricoChiamatePeriodiSospensione"
                            SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SqlSelect = SqlSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                            SqlSelect = SqlSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                            SqlSelect = SqlSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString
                            ' Ordering by DataSospensione makes the suspensions apply to each
                            ' coverage window in chronological order.
                            SqlSelect = SqlSelect & " order by DataSospensione"
                            Command = New SqlCommand(SqlSelect, Connection)
                            Try
                                Reader = Command.ExecuteReader()
                            Catch Ex2 As Exception
                                SolaFatturazione = True
                            End Try

                            If SolaFatturazione = False Then
                                With Reader
                                    If .HasRows Then
                                        i = 0
                                        While .Read
                                            Try
                                                DataApp1 = .GetDateTime(0)
                                            Catch ex As Exception
                                                ' A NULL suspension start becomes DateTime.MinValue,
                                                ' so the period reaches back to the earliest
                                                ' representable date.
                                                DataApp1 = DateTime.MinValue
                                            End Try

                                            Try
                                                ' A NULL reactivation date marks a suspension still
                                                ' in force: its end becomes DateTime.MaxValue and
                                                ' the flag set here later diverts the function to
                                                ' return SqlDateTime.MaxValue.
                                                DataApp2 = .GetDateTime(1)
                                            Catch ex As Exception
                                                FatteUnaVoltaLeModifichePerLeOre = True
                                                DataApp2 = System.DateTime.MaxValue
                                            End Try

                                            If Setting = True Then
                                                If FatteUnaVoltaLeModifichePerLeOre = False Then
                                                    ListaPeriodiSospensione(i) = New RecordPeriodoDiSospensione(DataApp1, DataApp2)
                                                Else
                                                    FatteUnaVoltaLeModifichePerLeOre = False
                                                    ListaPeriodiSospensione(i) = New RecordPeriodoDiSospensione(DataApp1, DataApp1)
                                                End If
                                            Else
                                                ' Setting is False from the start and is not
                                                ' changed, so this branch stores every row; an
                                                ' open-ended suspension keeps DateTime.MaxValue as
                                                ' its end.
                                                ListaPeriodiSospensione(i) = New RecordPeriodoDiSospensione(DataApp1, DataApp2)
                                            End If
                                            i = i + 1
                                        End While
                                        .Close()
                                    End If
                                End With
                            End If
                        End If

                        '****************

                        If SolaFatturazione = False And FatteUnaVoltaLeModifichePerLeOre = False Then
                            '************************************************************************************
                            '*** Determinare il valore di  Minuti  a partire dal  numero di  ore/giorni/settimane
                            '*** ricavato  con l'istruzione SELECT seguente
                            '************************************************************************************
                            SIDOrganizzazioneDiComodo = GUID_NULLO
                            ' Reached only when every earlier query succeeded and no suspension is
                            ' open-ended. MinutiResponse for the contract priority is the total
                            ' working time to consume; with no matching row Minuti keeps its
                            ' default 0.
                            SqlSelect = "select SIDOrganizzazione, MinutiResponse"
                            SqlSelect = SqlSelect & " from ContrattiTipiPriorità"
                            SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SqlSelect = SqlSelect & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                            SqlSelect = SqlSelect & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                            SqlSelect = SqlSelect & "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                            Command = New SqlCommand(SqlSelect, Connection)

                            Try
                                Reader = Command.ExecuteReader()
                            Catch Ex2 As Exception
                                SolaFatturazione = True
                            End Try

                            If SolaFatturazione = False Then
                                With Reader
                                    If .HasRows Then
                                        .Read()
                                        SIDOrganizzazioneDiComodo = .GetGuid(0)
                                        Minuti = .GetInt16(1)
                                    End If
                                    .Close()
                                End With

                                ' Zero response minutes means no time to count, so the adjusted
                                ' opening date is returned as is (the Else further down).
                                If Minuti <> 0 Then
                                    '************************
                                    SqlSelect = "select count(*)"
                                    SqlSelect = SqlSelect & " from ContrattiTipiCoperturaPeriodi"
                                    SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SqlSelect = SqlSelect & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                    SqlSelect = SqlSelect & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                    SqlSelect = SqlSelect & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
                                    Command = New SqlCommand(SqlSelect, Connection)

                                    Try
                                        Reader = Command.ExecuteReader()
                                    Catch Ex2 As Exception
                                        SolaFatturazione = True
                                    End Try

                                    If SolaFatturazione = False Then
                                        With Reader
                                            ' count(*) without GROUP BY returns exactly one row,
                                            ' so Read is called without a HasRows check.
                                            .Read()
                                            Ryr = .GetInt32(0)
                                            .Close()
                                        End With

                                        ' With a count of 0 this creates an empty array, and the
                                        ' check on i further down then returns MinValue.
                                        ReDim ListaPeriodiDiCopertura(Ryr - 1)
                                        '----------------------------------
                                        '****** Carica dati
                                        '----------------------------------

                                        SqlSelect = "select GiornoDellaSettimana, OraInizio, OraFine"
                                        SqlSelect = SqlSelect & " from ContrattiTipiCoperturaPeriodi"
                                        SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        SqlSelect = SqlSelect & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                        SqlSelect = SqlSelect & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                        SqlSelect = SqlSelect & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
                                        ' Sorting by weekday then start time makes index order
                                        ' match chronological order within a week, which the
                                        ' week-by-week scan below relies on.
                                        SqlSelect = SqlSelect & " order by GiornoDellaSettimana, OraInizio"
                                        Command = New SqlCommand(SqlSelect, Connection)
                                        Try
                                            Reader = Command.ExecuteReader()
                                        Catch Ex2 As Exception
                                            SolaFatturazione = True
                                        End Try

                                        If SolaFatturazione = False Then
                                            With Reader
                                                If .HasRows Then
                                                    i = 0
                                                    While .Read
                                                        ' Weekday is 1 (Monday) to 7 (Sunday). Only the hour
                                                        ' and minute of the stored start and end times are
                                                        ' used later.
                                                        ListaPeriodiDiCopertura(i) = New RecordPeriodoDiCopertura(.GetByte(0), .GetDateTime(1), .GetDateTime(2))
                                                        i = i + 1
                                                    End While
                                                End If
                                                .Close()
                                            End With
                                            '*** Equivale ad un codice a 7 cifre 7654321
                                            '*** dove 1 rappresenta Lunedi
                                            '***       2 rappresenta Martedi  e cosi` via sino alla Domenica
                                            i = 0
                                            ' With i set to 0, this test is true only when at
                                            ' least one coverage period was counted.
                                            If i <= Ryr - 1 Then
                                                FatteUnaVoltaLeModifichePerLaDataDiScadenza = False
                                                FattoPrimaVoltaLeModifiche = False
                                                Contatore = 0

                                                '*** Carica in DataScadenzaEffettiva data e orario di inizio del lavoro
                                                FattaPrimaVoltaLeModifichePerLaDataDiScadenza = True
                                                ' If the opening day has no coverage, work starts at
                                                ' midnight of the next day. For example, with Monday
                                                ' to Friday windows, Saturday 15:00 becomes Sunday
                                                ' 00:00, and the loop below moves it on to Monday
                                                ' 00:00.
                                                If Not HaUnPeriodoDiCoperturaNelGiorno(ListaPeriodiDiCopertura, DataScadenzaEffettiva) Then
                                                    DataScadenzaEffettiva = New DateTime(DataScadenzaEffettiva.Year, DataScadenzaEffettiva.Month, DataScadenzaEffettiva.Day, 0, 0, 0)
                                                    DataScadenzaEffettiva = DateAdd(DateInterval.Day, 1, DataScadenzaEffettiva)
                                                End If

                                                Do While Not HaUnPeriodoDiCoperturaNelGiorno(ListaPeriodiDiCopertura, DataScadenzaEffettiva)
                                                    DataScadenzaEffettiva = DateAdd(DateInterval.Day, 1, DataScadenzaEffettiva)
                                                Loop
                                                '****************
                                                Do While HaUnPeriodoDiCoperturaNelGiorno(ListaPeriodiDiCopertura, DataOrarioDiCalcolo) = False
                                                    DataOrarioDiCalcolo = DateAdd(DateInterval.Day, 1, DataOrarioDiCalcolo)
                                                Loop

                                                ' Runs until the response minutes are used up. i
                                                ' walks the windows of one week, and the wrap-around
                                                ' below resets it to 0 and advances Contatore, so
                                                ' later weeks are scanned in turn.
                                                While (i <= Ryr - 1 Or FattoPrimaVoltaLeModifiche = False) And Minuti > 0
                                                    FattoPrimaVoltaLeModifiche = True
                                                    '**** Carica il  GiornoDellaSettimana
                                                    GiornoDellaSettimana = ListaPeriodiDiCopertura(i).GiornoSettimana
                                                    OraInizio = ListaPeriodiDiCopertura(i).OraInizio
                                                    OraFine = ListaPeriodiDiCopertura(i).OraFine

                                                    If i <= Ryr - 1 Then
                                                        ' Contatore counts whole weeks already scanned. The
                                                        ' anchor for this pass is the adjusted start plus 7
                                                        ' days per week, so the windows are placed in the
                                                        ' calendar week that contains that anchor.
                                                        DataOrarioDiCalcolo = DateAdd(DateInterval.Day, Contatore * 7, DataScadenzaEffettiva)
                                                        NumeroSettimana = DatePart(DateInterval.WeekOfYear, DataOrarioDiCalcolo, vbSunday, vbFirstJan1)

                                                        ' An end time exactly one day after
                                                        ' SqlDateTime.MinValue stands for midnight at the
                                                        ' end of the window's day. AppInteger2 then adds one
                                                        ' day to the projected end, so for example Tuesday's
                                                        ' 08:00–24:00 window ends at Wednesday 00:00.
                                                        If OraFine = DateAdd(DateInterval.Day, 1, CType(SqlDateTime.MinValue, DateTime)) Then
                                                            AppInteger2 = 1
                                                        Else
                                                            AppInteger2 = 0
                                                        End If

                                                        '**** Data e ora inizio settimana
                                                        appInteger1 = DatePart(DateInterval.Hour, OraInizio, vbSunday, vbFirstJan1)
                                                        ' ore
                                                        Quantita = DatePart(DateInterval.Minute, OraInizio, vbSunday, vbFirstJan1)
                                                        ' minuti
                                                        OraInizio = CDate(DataOrarioDiCalcolo.Date)
                                                        OraInizio = DateAdd(DateInterval.Hour, appInteger1, OraInizio)
                                                        OraInizio = DateAdd(DateInterval.Minute, Quantita, OraInizio)
                                                        ' Moves the start from the anchor's weekday to the
                                                        ' window's weekday. For an anchor on Wednesday
                                                        ' (Weekday 3) and a Friday window (5) starting
                                                        ' 08:30, the start becomes that Wednesday 08:30 plus
                                                        ' 2 days, which is Friday 08:30. A Monday window
                                                        ' gives minus 2 days, earlier than the anchor.
                                                        OraInizio = DateAdd(DateInterval.Day, GiornoDellaSettimana - Weekday(DataOrarioDiCalcolo, vbMonday), OraInizio)
                                                        '**** Data e ora fine settimana
                                                        appInteger1 = DatePart(DateInterval.Hour, OraFine, vbSunday, vbFirstJan1)
                                                        ' ore
                                                        Quantita = DatePart(DateInterval.Minute, OraFine, vbSunday, vbFirstJan1)
                                                        ' minuti
                                                        OraFine = CDate(DataOrarioDiCalcolo.Date)
                                                        OraFine = DateAdd(DateInterval.Hour, appInteger1, OraFine)
                                                        OraFine = DateAdd(DateInterval.Minute, Quantita, OraFine)
                                                        OraFine = DateAdd(DateInterval.Day, GiornoDellaSettimana - Weekday(DataOrarioDiCalcolo, vbMonday), OraFine)
                                                        ' Only the end is shifted by AppInteger2, so a
                                                        ' midnight end lands on the day after the window's
                                                        ' start day.
                                                        OraFine = DateAdd(DateInterval.Day, AppInteger2, OraFine)
                                                        '********* Verificare ora se sui periodi di sospensione

                                                        If CiSonoPeriodiDiSospensione > 0 Then
                                                            ' Each suspension that PeriodiSovrapposti reports as
                                                            ' overlapping the projected window is passed with
                                                            ' the window to RicalcolaCopertura before the
                                                            ' window's minutes are counted.
                                                            For IndiceSospensione = 0 To CiSonoPeriodiDiSospensione - 1
                                                                If PeriodiSovrapposti(OraInizio, OraFine, ListaPeriodiSospensione(IndiceSospensione).DataOraInizio, ListaPeriodiSospensione(IndiceSospensione).DataOraFine) = True Then
                                                                    RicalcolaCopertura(OraInizio, OraFine, ListaPeriodiSospensione(IndiceSospensione).DataOraInizio, ListaPeriodiSospensione(IndiceSospensione).DataOraFine)
                                                                End If
                                                            Next IndiceSospensione
                                                        End If

                                                        ' Once the start of work has been fixed, each later
                                                        ' window on a working day is consumed whole. If the
                                                        ' remaining minutes fit, the deadline is the window
                                                        ' start plus the remainder. For example, 120 minutes
                                                        ' left and Thursday 08:00–18:00 gives Thursday
                                                        ' 10:00.
                                                        If FatteUnaVoltaLeModifichePerLaDataDiScadenza = True AndAlso WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, CType(OraInizio, SqlDateTime)) = True Then
                                                            DurataPeriodo = DateDiff(DateInterval.Minute, OraInizio, OraFine, vbSunday, vbFirstJan1)

                                                            If Minuti > DurataPeriodo Then
                                                                Minuti = Minuti - DurataPeriodo
                                                            Else
                                                                DataOrarioDiCalcolo = DateAdd(DateInterval.Minute, Minuti, OraInizio)
                                                                Minuti = 0
                                                            End If
                                                        End If

                                                        ' The first working window that ends after the
                                                        ' adjusted start fixes where counting begins.
                                                        ' Windows ending earlier, such as Monday's window
                                                        ' when work starts on Wednesday, are skipped.
                                                        If OraFine > DataScadenzaEffettiva And FatteUnaVoltaLeModifichePerLaDataDiScadenza = False Then
                                                            If WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, CType(OraInizio, SqlDateTime)) = True Then
                                                                FatteUnaVoltaLeModifichePerLaDataDiScadenza = True

                                                                ' This is true only when Contatore is above 0,
                                                                ' because the anchor equals the start in week 0.
                                                                ' Work then begins at this window's start, and the
                                                                ' week count is re-based on it.
                                                                If DataScadenzaEffettiva < DataOrarioDiCalcolo Then
                                                                    DataScadenzaEffettiva = OraInizio
                                                                    DataOrarioDiCalcolo = DataScadenzaEffettiva
                                                                    Contatore = 0
                                                                End If

                                                                ' An opening before the window's start is moved to
                                                                ' the window's start. An opening inside the window
                                                                ' stays as it is, so only the minutes from it onward
                                                                ' are counted.
                                                                If DataScadenzaEffettiva < OraInizio Then
                                                                    DataScadenzaEffettiva = OraInizio
                                                                    DataOrarioDiCalcolo = DataScadenzaEffettiva
                                                                End If
                                                                '**************
                                                                DurataPeriodo = DateDiff(DateInterval.Minute, DataOrarioDiCalcolo, OraFine, vbSunday, vbFirstJan1)

                                                                If Minuti > DurataPeriodo Then
                                                                    Minuti = Minuti - DurataPeriodo

                                                                    ' A remainder left after the last window of the week
                                                                    ' triggers the move to the next week.
                                                                    If i = Ryr - 1 Then
                                                                        CiSonoPeriodiDiCopertura = True
                                                                    End If
                                                                Else
                                                                    DataOrarioDiCalcolo = DateAdd(DateInterval.Minute, Minuti, DataOrarioDiCalcolo)
                                                                    Minuti = 0
                                                                End If
                                                            ElseIf i = Ryr - 1 Then
                                                                CiSonoPeriodiDiCopertura = True
                                                            End If
                                                        ElseIf i = Ryr - 1 Then
                                                            CiSonoPeriodiDiCopertura = True
                                                        End If
                                                    ElseIf Minuti > 0 Then
                                                        CiSonoPeriodiDiCopertura = True
                                                    End If

                                                    ' Wrap-around: restart at the first window and place
                                                    ' the windows one week later.
                                                    If CiSonoPeriodiDiCopertura = True Then
                                                        i = 0
                                                        Contatore = Contatore + 1
                                                        CiSonoPeriodiDiCopertura = False
                                                    Else
                                                        i = i + 1
                                                    End If
                                                    '****************
                                                End While

                                                ' DataOrarioDiCalcolo holds the deadline computed
                                                ' when Minuti reached 0.
                                                DataResultApp = CType(DataOrarioDiCalcolo, SqlDateTime)
                                            Else
                                                ' No coverage windows were counted on the second
                                                ' count, so no deadline can be placed.
                                                Return SqlDateTime.MinValue
                                            End If
                                        Else
                                            Return SqlDateTime.MinValue
                                        End If
                                    Else
                                        Return SqlDateTime.MinValue
                                    End If
                                Else
                                    ' MinutiResponse is 0 or the priority row is missing: the
                                    ' adjusted opening date is returned unchanged.
                                    Return DataScadenzaEffettiva
                                End If
                            Else
                                Return SqlDateTime.MinValue
                            End If
                        Else
                            ' Returned when a suspension has no reactivation date, and also when
                            ' the suspension-list query failed.
                            Return SqlDateTime.MaxValue
                        End If
                    Else
                        ' The suspension count query failed.
                        Return SqlDateTime.MinValue
                    End If
                Else
                    ' The contract coverage has no periods, so the opening date is the deadline.
                    Return DataScadenzaEffettiva
                End If
            Else
                Return SqlDateTime.MinValue
            End If
        End If
    Else
        ' The first query on StoricoChiamate failed, so no further queries run.
        Return SqlDateTime.MinValue
    End If
    Return DataResultApp
    Finally
        ' Dispose runs on every exit from the Try, including each early Return, so the context
        ' connection is released whichever value is returned.
        Connection.Dispose()
    End Try
End Function
#End Region
End Class

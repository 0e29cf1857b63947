' Computes, as a SQL Server CLR scalar function, the date and time by which a call must receive
' its response, counting the priority's response minutes only inside the contract's weekly
' coverage periods. When the supplier is the null GUID, it returns the call's stored activity
' deadline instead. Otherwise the queries run in a fixed order over the caller's context
' connection: call record, coverage count, the call's suspension periods, the priority's response
' minutes, then the coverage periods themselves, and each runs only when the previous step
' succeeded. Coverage periods are placed onto real calendar weeks, checked against suspensions and
' working days through helpers, and consumed interval by interval until the minutes run out. A
' failed query yields SqlDateTime.MinValue, a failure while loading suspension rows yields
' SqlDateTime.MaxValue, and a contract with no coverage or a priority with no response minutes
' yields the opening date unchanged.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlTypes

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Read data access is what lets the function open the context connection below and query
    ''' tables from inside the calling statement.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNDateResponseLimitNoSuspension( _
                                                ByVal SIDOrganizzazione As SqlGuid, _
                                                ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, _
                                                ByVal SIDFornitore As SqlGuid, ByVal SIDContratto As SqlGuid, ByVal SIDCopertura As SqlGuid, ByVal SIDPriorità As SqlGuid, _
                                                ByVal DataApertura As SqlDateTime _
                                                ) As SqlDateTime
        '-------------------------------------------------------------------------------------------------------------
        ' Ritorna la data e ora limite per il rispetto della response (o SqlDateTime.MinValue in caso di errori).
        '
        '-------------------------------------------------------------------------------------------------------------
        Dim ris As SqlDateTime
        ' Holds the call's stored deadline. Only the null-supplier path returns it; the other path
        ' selects a constant in its place.
        Dim DataScadenzaAttività As SqlDateTime
        '
        Dim Connessione As SqlConnection
        ' A single command variable is reused: each step builds a new SqlCommand on the same
        ' connection before running it.
        Dim Comando As SqlCommand
        ' A single reader is reused by every query. Each one is closed before the next command
        ' runs, because the connection allows only one open reader at a time.
        Dim Lettore As SqlDataReader = Nothing
        Dim Stringa As String
        ' Kept as Double although it is read from a smallint column, so that DateDiff results can
        ' be subtracted from it and the fractional DateAdd overload can be used. It counts down to
        ' zero as coverage time is consumed.
        Dim MinutiResponse As Double
        ' Counted twice: first to decide whether the contract has any coverage, then again just
        ' before the array is sized for the detailed read.
        Dim QuantiPeriodiDiCopertura As Integer
        ' Left at zero when the call has no suspensions, which makes the main loop skip the
        ' overlap checks entirely.
        Dim QuantiPeriodiDiSospensione As Integer
        ' Sized from the second coverage count and filled in GiornoDellaSettimana, OraInizio
        ' order. That order is what the main loop relies on to walk one week forward in time.
        Dim ElencoPeriodiDiCopertura() As RecordPeriodoDiCopertura
        ' Filled in DataSospensione order. An entry whose reactivation date cannot be read is
        ' stored as a zero-length period at its start.
        Dim ElencoPeriodiDiSospensione() As RecordPeriodoDiSospensione
        ' Working cursor. It is the start of the week under examination, then the point from which
        ' minutes are consumed, and at the end it holds the result.
        Dim DataOraCorrente As Date
        ' Anchor for the calculation. It starts at DataApertura, moves forward to the first
        ' covered day, and then to the start of the first usable working interval.
        Dim DataOraLimiteValida As Date
        ' Either 0 or 1. It is the number of days added to an interval's end when that end is
        ' stored as midnight of the following day.
        Dim nPrimoGiornoValido As Integer
        ' Initialized True and never reassigned, so the suspension-reading loop always takes its
        ' first branch.
        Dim ShiftEntroIlGiornoDATAAPERTURA As Boolean = True

        ' i indexes the coverage and suspension arrays. n first holds the minute part of a time of
        ' day and is then reused as the counter over suspensions, after the minutes have already
        ' been applied.
        Dim i, n As Integer
        ' Set when the current week's list of coverage periods is exhausted with minutes still
        ' left. It makes the loop restart at index 0 one week later.
        Dim EndPriority As Boolean
        Dim h, m As Integer
        ' Number of whole weeks added to DataOraLimiteValida when coverage periods are placed onto
        ' the calendar. It goes back to 0 whenever the anchor is moved to a new interval start.
        Dim Shift As Integer
        Dim InizioIntervallo, FineIntervallo As Date
        Dim GiornoSettimana As Integer
        Dim SIDOrganizzazionePriorità As Guid
        ' Minutes available in the interval being consumed. It is measured from the interval
        ' start, or from the cursor for the first interval.
        Dim MinutiRestantiDaConsumare As Double
        ' Once set, every later working interval is consumed from its own start, because the
        ' response clock is already running.
        Dim ForzaPassaggioAlProssimoGiorno As Boolean  ' La data limite è la prossima per il prossimo intervallo valido.
        ' Only ever assigned True, so the Or Not SecondoGiornoValido term never keeps the main
        ' loop running.
        Dim Errore, SecondoGiornoValido As Boolean
        ' Becomes True only while handling a suspension row whose reactivation date cannot be
        ' read, and is cleared again within that same row.
        Dim RaggiuntoInizioPeriodoDavvero As Boolean
        '
        Stringa = ""
        '
        ris = SqlDateTime.MinValue
        '
        DataOraLimiteValida = DataApertura
        '
        Errore = False
        Comando = Nothing
        RaggiuntoInizioPeriodoDavvero = False

        '----------------------------------------------------------------------------
        ' Crea gli oggetti necessari per la ricerca dei dati di interesse nel DB.
        '----------------------------------------------------------------------------
        Connessione = New SqlConnection("context connection=true")
        ' The context connection runs in the caller's session. The Finally below closes it on
        ' every exit path, including exceptions not caught by the inner handlers.
        Connessione.Open()
        Try
        '
        If SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
            ' Only the null-supplier path needs the real stored deadline. The other path still
            ' runs the query, but asks for a constant formatted by TimeToSQLString.
            Stringa = "select DataScadenzaAttività"
        Else
            Stringa = "select " & Funzioni_di_conversione.TimeToSQLString(AAA_Funzioni_Visual_Basic.DATA_DUMMY)
        End If
        Stringa &= " from StoricoChiamate"
        Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Stringa &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        Stringa &= "   and AnnoRiferimento = @AnnoRiferimento"
        Stringa &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlCommand(Stringa, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        ' Execution errors are turned into the Errore flag instead of being propagated. Every
        ' later step is guarded by that flag, and the failure surfaces as SqlDateTime.MinValue.
        Try
            Lettore = Comando.ExecuteReader()
        Catch e As Exception
            Errore = True
        End Try
        If Not Errore Then
            '
            ' .------------------------------.
            ' |  Data scadenza attività      |
            ' '------------------------------'
            '
            With Lettore
                ' A missing call row, or a value GetDateTime cannot read (for example a null),
                ' both leave SqlDateTime.MinValue as the deadline.
                If .HasRows Then
                    .Read()
                    Try
                        DataScadenzaAttività = .GetDateTime(0)
                    Catch ex As Exception
                        DataScadenzaAttività = SqlDateTime.MinValue
                    End Try
                Else
                    DataScadenzaAttività = SqlDateTime.MinValue
                End If
                .Close()
            End With
            '
            ' .------------------------------.
            ' |   Numero periodi di          |
            ' | copertura da leggere.        |
            ' '------------------------------'
            '
            '
            '  IMPLEMENTAZIONE REALIZZATA ESCLUSIVAMENTE PER FUNZIONI CON SQL SERVER 2005
            '
            If SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                ' With no supplier there is no contract to apply, so the stored deadline is
                ' returned as is. That includes SqlDateTime.MinValue when the call row was missing
                ' or unreadable.
                ris = DataScadenzaAttività
                ' NON CI SONO PIU' CONTROLLI DA FARE : RESTITUIAMO COMUNQUE IL RISULTATO
            Else
                ' count(*) always returns one row, so HasRows is a safeguard. The count only
                ' decides whether coverage-based calculation is possible at all.
                Stringa = "select count(*)"
                Stringa &= " from ContrattiTipiCoperturaPeriodi"
                Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa &= "   and SIDFornitore = @SIDFornitore"
                Stringa &= "   and SIDContratto = @SIDContratto"
                Stringa &= "   and SIDCopertura = @SIDCopertura"
                Comando = New SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                Try
                    Lettore = Comando.ExecuteReader()
                Catch e As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            QuantiPeriodiDiCopertura = .GetInt32(0)
                        End If
                        .Close()
                    End With
                    ' Zero coverage periods means the deadline cannot be computed from coverage,
                    ' and the opening date is returned unchanged.
                    If QuantiPeriodiDiCopertura > 0 Then
                        ' | Lettura del numero di periodi di 
                        ' | sospensione per la chiamata esaminata.
                        Stringa = "select count(*)"
                        ' Suspensions belong to the call, not to the contract, so this count uses
                        ' the call key instead of the contract key.
                        Stringa &= " from StoricoChiamatePeriodiSospensione"
                        Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                        Stringa &= "   and SIDTipoChiamata = @SIDTipoChiamata"
                        Stringa &= "   and AnnoRiferimento = @AnnoRiferimento"
                        Stringa &= "   and NumeroChiamata = @NumeroChiamata"
                        Comando = New SqlCommand(Stringa, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch e As Exception
                            Errore = True
                        End Try
                        If Not Errore Then
                            With Lettore
                                If .HasRows Then
                                    .Read()
                                    QuantiPeriodiDiSospensione = .GetInt32(0)
                                End If
                                .Close()
                            End With
                            '
                            ' | Lettura dei periodi di sospensione che 
                            ' | possono interferire col calcolo della
                            ' | data e ora limite per 
                            ' | il superamento della response :
                            If QuantiPeriodiDiSospensione > 0 Then
                                ' The array size comes from the preceding count. It assumes the
                                ' detail query returns no more rows than were counted.
                                ReDim ElencoPeriodiDiSospensione(QuantiPeriodiDiSospensione - 1)
                                Stringa = "select DataSospensione, DataRiattivazione"
                                Stringa &= " from StoricoChiamatePeriodiSospensione"
                                Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                Stringa &= "   and SIDTipoChiamata = @SIDTipoChiamata"
                                Stringa &= "   and AnnoRiferimento = @AnnoRiferimento"
                                Stringa &= "   and NumeroChiamata = @NumeroChiamata"
                                ' Ordering by suspension start lets the overlap loop later apply
                                ' suspensions in chronological order.
                                Stringa &= " order by DataSospensione"
                                Comando = New SqlCommand(Stringa, Connessione)
                                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                                Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                                Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                                Try
                                    Lettore = Comando.ExecuteReader()
                                Catch e As Exception
                                    Errore = True
                                End Try
                                If Not Errore Then
                                    With Lettore
                                        If .HasRows Then
                                            i = 0
                                            Do While .Read()
                                                Try
                                                    ' An unreadable suspension start becomes
                                                    ' Date.MinValue, so the period is treated as having
                                                    ' begun before any coverage interval.
                                                    InizioIntervallo = .GetDateTime(0)
                                                Catch ex As Exception
                                                    InizioIntervallo = Date.MinValue
                                                End Try
                                                Try
                                                    ' An unreadable reactivation date marks a suspension
                                                    ' still in progress. Its end is first set to
                                                    ' Date.MaxValue and then, in the branch below,
                                                    ' replaced by the start.
                                                    FineIntervallo = .GetDateTime(1)
                                                Catch ex As Exception
                                                    RaggiuntoInizioPeriodoDavvero = True
                                                    FineIntervallo = Date.MaxValue
                                                End Try
                                                ' Because ShiftEntroIlGiornoDATAAPERTURA is always
                                                ' True, an open-ended suspension is stored as a
                                                ' zero-length period (start, start) and the flag is
                                                ' cleared. A suspension with both dates readable is
                                                ' stored as read.
                                                If ShiftEntroIlGiornoDATAAPERTURA Then
                                                    If Not RaggiuntoInizioPeriodoDavvero Then
                                                        ElencoPeriodiDiSospensione(i) = New RecordPeriodoDiSospensione(InizioIntervallo, FineIntervallo)
                                                    Else
                                                        RaggiuntoInizioPeriodoDavvero = False
                                                        ElencoPeriodiDiSospensione(i) = New RecordPeriodoDiSospensione(InizioIntervallo, InizioIntervallo)
                                                    End If
                                                Else
                                                    ElencoPeriodiDiSospensione(i) = New RecordPeriodoDiSospensione(InizioIntervallo, FineIntervallo)
                                                End If
                                                ' i advances once per row read, so i ends equal to
                                                ' the number of stored suspensions.
                                                i += 1
                                            Loop
                                            .Close()
                                        End If
                                    End With
                                End If
                            End If
                            ' The flag has been cleared row by row, so this test mainly depends on
                            ' Errore. A failure while reading suspension rows leads to the
                            ' SqlDateTime.MaxValue result below.
                            If (Not Errore) And (Not RaggiuntoInizioPeriodoDavvero) Then
                                ' Lettura dei dati necessari da 
                                ' | LanleRix.ContrattiTipiPriorità :
                                SIDOrganizzazionePriorità = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                ' The priority row provides the response budget in minutes. When
                                ' no row matches, MinutiResponse stays 0 and the opening date is
                                ' returned.
                                Stringa = "select SIDOrganizzazione, MinutiResponse"
                                Stringa &= " from ContrattiTipiPriorità"
                                Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                Stringa &= "   and SIDFornitore = @SIDFornitore"
                                Stringa &= "   and SIDContratto = @SIDContratto"
                                Stringa &= "   and SIDPriorità = @SIDPriorita"
                                Comando = New SqlCommand(Stringa, Connessione)
                                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                Comando.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                                Try
                                    Lettore = Comando.ExecuteReader()
                                Catch e As Exception
                                    Errore = True
                                End Try
                                If Not Errore Then
                                    With Lettore
                                        If .HasRows Then
                                            .Read()
                                            ' The organization read back here is stored but not
                                            ' used further in the calculation.
                                            SIDOrganizzazionePriorità = .GetGuid(0)
                                            MinutiResponse = .GetInt16(1)
                                        End If
                                        .Close()
                                    End With
                                    ' A zero budget means there is nothing to consume, so the
                                    ' opening date stands as the limit.
                                    If MinutiResponse <> 0 Then
                                        ' Lettura del numero di periodi di copertura da leggere.
                                        Stringa = "select count(*)"
                                        Stringa &= " from ContrattiTipiCoperturaPeriodi"
                                        Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                        Stringa &= "   and SIDFornitore = @SIDFornitore"
                                        Stringa &= "   and SIDContratto = @SIDContratto"
                                        Stringa &= "   and SIDCopertura = @SIDCopertura"
                                        Comando = New SqlCommand(Stringa, Connessione)
                                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                        Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                        Comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                        Try
                                            Lettore = Comando.ExecuteReader()
                                        Catch e As Exception
                                            Errore = True
                                        End Try
                                        If Not Errore Then
                                            With Lettore
                                                ' There is no HasRows check here because count(*)
                                                ' always produces exactly one row.
                                                .Read()
                                                QuantiPeriodiDiCopertura = .GetInt32(0)
                                                .Close()
                                            End With
                                            ' Lettura dei periodi di copertura.
                                            ReDim ElencoPeriodiDiCopertura(QuantiPeriodiDiCopertura - 1)
                                            Stringa = "select GiornoDellaSettimana, OraInizio, OraFine"
                                            Stringa &= " from ContrattiTipiCoperturaPeriodi"
                                            Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                            Stringa &= "   and SIDFornitore = @SIDFornitore"
                                            Stringa &= "   and SIDContratto = @SIDContratto"
                                            Stringa &= "   and SIDCopertura = @SIDCopertura"
                                            ' Sorting by weekday and then start hour yields one
                                            ' week of intervals in time order. The main loop walks
                                            ' this list and then wraps to the next week.
                                            Stringa &= " order by GiornoDellaSettimana, OraInizio"
                                            Comando = New SqlCommand(Stringa, Connessione)
                                            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                            Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                            Comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                            Try
                                                Lettore = Comando.ExecuteReader()
                                            Catch e As Exception
                                                Errore = True
                                            End Try
                                            If Not Errore Then
                                                With Lettore
                                                    If .HasRows Then
                                                        i = 0
                                                        Do While .Read()
                                                            ' Only the hour and minute of the two times are used
                                                            ' later. The exception is the full end value, which
                                                            ' is compared against a fixed date to detect a
                                                            ' period that runs until midnight.
                                                            ElencoPeriodiDiCopertura(i) = New RecordPeriodoDiCopertura(.GetByte(0), .GetDateTime(1), .GetDateTime(2))
                                                            i += 1
                                                        Loop
                                                    End If
                                                    .Close()
                                                End With
                                                ' Scorre i periodi di copertura in modo ordinato, consumando
                                                ' i minuti di response nei periodi validi fino a trovare la data
                                                ' limite per il rispetto della response.
                                                i = 0
                                                ' Always true after a successful read with a
                                                ' positive count. If it were false, the function
                                                ' returns SqlDateTime.MinValue.
                                                If i <= QuantiPeriodiDiCopertura - 1 Then
                                                    ' Se la data e ora limite trovata è valida, a DataOraLimiteValida 
                                                    ' si assegna DataOraCorrente, altrimenti si lascia il valore precedente 
                                                    ' assegnato alla variabile.
                                                    ForzaPassaggioAlProssimoGiorno = False
                                                    ' Start from the opening date. Shift 0 places the
                                                    ' first pass in the week that contains it.
                                                    DataOraCorrente = DataOraLimiteValida
                                                    Shift = 0
                                                    SecondoGiornoValido = True
                                                    '
                                                    ' Se il giorno corrente non è coperto, si passa
                                                    ' all'inizio del giorno seguente.
                                                    ' 
                                                    If AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno( _
                                                                ElencoPeriodiDiCopertura, DataOraCorrente) Then
                                                        '
                                                        ' Il giorno corrente è comunque coperto nei periodi da
                                                        ' prendere in considerazione, per cui non si forza
                                                        ' il passaggio al giorno seguente.
                                                        '
                                                    Else
                                                        ' An uncovered opening day is replaced by midnight
                                                        ' of the next day. Example: opening on a Sunday at
                                                        ' 15:30 with no Sunday coverage moves to Monday
                                                        ' 00:00.
                                                        DataOraCorrente = New Date(DataOraCorrente.Year, DataOraCorrente.Month, _
                                                                                   DataOraCorrente.Day, _
                                                                        0, 0, 0)
                                                        DataOraCorrente = DateAdd(DateInterval.Day, 1, DataOraCorrente)
                                                    End If
                                                    '
                                                    DataOraLimiteValida = DataOraCorrente
                                                    '
                                                    ' Controllo: se DataOraLimiteValida è impostata ad una data corrispondente ad un
                                                    ' giorno non coperto, la incrementa di un giorno alla volta fino a
                                                    ' che trova una data coperta.
                                                    Do Until AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno( _
                                                            ElencoPeriodiDiCopertura, DataOraCorrente)
                                                        ' The search goes one day at a time until the helper
                                                        ' reports a day that has coverage. It relies on the
                                                        ' coverage list containing at least one weekday that
                                                        ' the helper accepts.
                                                        DataOraCorrente = DateAdd(DateInterval.Day, 1, DataOraCorrente)
                                                        DataOraLimiteValida = DataOraCorrente
                                                    Loop
                                                    '
                                                    Do While ((i <= QuantiPeriodiDiCopertura - 1) Or Not SecondoGiornoValido) And (MinutiResponse > 0)
                                                        SecondoGiornoValido = True
                                                        '
                                                        GiornoSettimana = ElencoPeriodiDiCopertura(i).GiornoSettimana
                                                        InizioIntervallo = ElencoPeriodiDiCopertura(i).OraInizio
                                                        FineIntervallo = ElencoPeriodiDiCopertura(i).OraFine
                                                        If i <= QuantiPeriodiDiCopertura - 1 Then
                                                            '
                                                            ' Data della settimana presa in esame per il calcolo.
                                                            DataOraCorrente = DateAdd(DateInterval.Day, Shift * 7, DataOraLimiteValida)
                                                            m = DatePart(DateInterval.WeekOfYear, DataOraCorrente)
                                                            ' An end stored as one day after
                                                            ' SqlDateTime.MinValue (1753-01-02 00:00) stands for
                                                            ' a period ending at midnight. Its hour and minute
                                                            ' are both 0, so one extra day is added to the end
                                                            ' below.
                                                            If (FineIntervallo = DateAdd(DateInterval.Day, 1, SqlDateTime.MinValue.Value)) Then
                                                                nPrimoGiornoValido = 1
                                                            Else
                                                                nPrimoGiornoValido = 0
                                                            End If
                                                            '
                                                            ' Calcola inizio e fine dell'intervallo di copertura.
                                                            h = DatePart(DateInterval.Hour, InizioIntervallo)
                                                            n = DatePart(DateInterval.Minute, InizioIntervallo)
                                                            InizioIntervallo = DataOraCorrente.Date
                                                            InizioIntervallo = DateAdd(DateInterval.Hour, h, InizioIntervallo)
                                                            InizioIntervallo = DateAdd(DateInterval.Minute, n, InizioIntervallo)
                                                            InizioIntervallo = DateAdd(DateInterval.Day, GiornoSettimana - Weekday(DataOraCorrente, FirstDayOfWeek.Monday), InizioIntervallo)

                                                            ' The end is built the same way. Example: a Friday
                                                            ' period running 18:00 to midnight has an end of
                                                            ' 00:00 that becomes Saturday 00:00 once
                                                            ' nPrimoGiornoValido adds one day.
                                                            h = DatePart(DateInterval.Hour, FineIntervallo)
                                                            n = DatePart(DateInterval.Minute, FineIntervallo)
                                                            FineIntervallo = DataOraCorrente.Date
                                                            FineIntervallo = DateAdd(DateInterval.Hour, h, FineIntervallo)
                                                            FineIntervallo = DateAdd(DateInterval.Minute, n, FineIntervallo)
                                                            FineIntervallo = DateAdd(DateInterval.Day, GiornoSettimana - Weekday(DataOraCorrente, FirstDayOfWeek.Monday), FineIntervallo)
                                                            FineIntervallo = DateAdd(DateInterval.Day, nPrimoGiornoValido, FineIntervallo)

                                                            ' Suspensions are checked in DataSospensione order.
                                                            ' RicalcolaCopertura gets the interval bounds only
                                                            ' when PeriodiSovrapposti reports that the two
                                                            ' periods overlap.
                                                            If QuantiPeriodiDiSospensione > 0 Then
                                                                'Rende inammissibile il periodo in cui la chiamata e' sospesa:
                                                                For n = 0 To QuantiPeriodiDiSospensione - 1
                                                                    If Funzioni_di_conversione.PeriodiSovrapposti(InizioIntervallo, _
                                                                                          FineIntervallo, _
                                                                                          ElencoPeriodiDiSospensione(n).DataOraInizio, _
                                                                                          ElencoPeriodiDiSospensione(n).DataOraFine) Then
                                                                        Funzioni_di_conversione.RicalcolaCopertura(InizioIntervallo, _
                                                                                           FineIntervallo, _
                                                                                           ElencoPeriodiDiSospensione(n).DataOraInizio, _
                                                                                           ElencoPeriodiDiSospensione(n).DataOraFine)
                                                                    End If
                                                                Next
                                                            End If

                                                            ' This handles every working interval after the
                                                            ' first one. Its full length counts, from its start,
                                                            ' because the response clock has been running since
                                                            ' that first interval.
                                                            If ForzaPassaggioAlProssimoGiorno AndAlso (Funzioni_di_conversione.WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, (InizioIntervallo)) = True) Then
                                                                '
                                                                ' Determina gli effettivi minuti restanti da consumare
                                                                ' nell'intervallo di copertura.
                                                                MinutiRestantiDaConsumare = DateDiff(DateInterval.Minute, InizioIntervallo, FineIntervallo)
                                                                ' Example: 600 minutes left and an interval of 480
                                                                ' minutes leaves 120. With 120 minutes left, an
                                                                ' interval starting Thursday 08:00 gives a result of
                                                                ' Thursday 10:00, and the loop ends.
                                                                If MinutiResponse > MinutiRestantiDaConsumare Then
                                                                    MinutiResponse -= MinutiRestantiDaConsumare
                                                                Else
                                                                    DataOraCorrente = DateAdd(DateInterval.Minute, MinutiResponse, InizioIntervallo)
                                                                    MinutiResponse = 0
                                                                End If
                                                            End If

                                                            ' This finds the first interval that ends after the
                                                            ' anchor. Intervals of this week that end before the
                                                            ' opening time are passed over without consuming
                                                            ' anything.
                                                            If FineIntervallo > DataOraLimiteValida And Not ForzaPassaggioAlProssimoGiorno Then
                                                                ' USARE IL METODO WorkingDay() PER SAPERE SE IL GIORNO
                                                                ' E' LAVORATIVO.
                                                                If (Funzioni_di_conversione.WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, (InizioIntervallo)) = True) Then
                                                                    ForzaPassaggioAlProssimoGiorno = True
                                                                    '
                                                                    If DataOraLimiteValida < DataOraCorrente Then
                                                                        DataOraLimiteValida = InizioIntervallo
                                                                        DataOraCorrente = DataOraLimiteValida
                                                                        Shift = 0
                                                                    End If
                                                                    '
                                                                    If DataOraLimiteValida < InizioIntervallo Then
                                                                        DataOraLimiteValida = InizioIntervallo
                                                                        DataOraCorrente = DataOraLimiteValida
                                                                    End If
                                                                    ' 
                                                                    ' Determina gli effettivi minuti restanti da consumare
                                                                    ' nell'intervallo di copertura.
                                                                    MinutiRestantiDaConsumare = DateDiff(DateInterval.Minute, DataOraCorrente, FineIntervallo)
                                                                    If MinutiResponse > MinutiRestantiDaConsumare Then
                                                                        '
                                                                        ' Si consuma ciò che rimane del periodo di copertura
                                                                        ' trovato, ciò significa che nel periodo di copertura 
                                                                        ' considerato una chiamata avrebbe fatto scadere la Response,
                                                                        ' (ovvero i minuti di response programmata sono maggiori dei
                                                                        '  periodi validi rimanenti per il calcolo). Verranno scalati
                                                                        ' comunque i minuti prima di uscire dal ciclo.
                                                                        MinutiResponse -= MinutiRestantiDaConsumare
                                                                        ' When the last period of the week is only partly
                                                                        ' enough, the loop must continue in the next week,
                                                                        ' so the wrap is requested.
                                                                        If i = QuantiPeriodiDiCopertura - 1 Then
                                                                            EndPriority = True
                                                                        End If
                                                                    Else
                                                                        '
                                                                        ' L'intervallo di copertura esaminato è sufficiente 
                                                                        ' per il consumamento dei minuti di response.
                                                                        DataOraCorrente = DateAdd(DateInterval.Minute, MinutiResponse, DataOraCorrente)
                                                                        ' Imposta MinutiResponse = 0 cosìè anche utile a 
                                                                        ' terminare il ciclo (0 sarà il valore finale di MinutiResponse)
                                                                        MinutiResponse = 0
                                                                    End If
                                                                ElseIf (i = QuantiPeriodiDiCopertura - 1) Then
                                                                    ' The first interval found falls on a non-working
                                                                    ' day and is the last of the week, so the search
                                                                    ' continues in the following week.
                                                                    EndPriority = True
                                                                End If
                                                            ElseIf (i = QuantiPeriodiDiCopertura - 1) Then
                                                                ' The last period of the week ends at or before the
                                                                ' anchor, or the clock is already running. Either
                                                                ' way the next week is started at index 0.
                                                                EndPriority = True
                                                            End If
                                                        Else
                                                            ' This is reached only if the index has gone past
                                                            ' the list. Minutes still left trigger the wrap to
                                                            ' the next week.
                                                            If (MinutiResponse > 0) Then
                                                                EndPriority = True
                                                            End If
                                                        End If
                                                        '
                                                        If EndPriority Then
                                                            ' The wrap restarts the weekly list and moves the
                                                            ' placement of periods one week further from the
                                                            ' anchor.
                                                            i = 0
                                                            Shift = Shift + 1
                                                            EndPriority = False
                                                        Else
                                                            i += 1
                                                        End If
                                                    Loop
                                                    ' The loop has ended with MinutiResponse at zero, so
                                                    ' the cursor holds the moment the last minute was
                                                    ' consumed.
                                                    ris = DataOraCorrente
                                                Else
                                                    ' The coverage array had no entries after the second
                                                    ' count, so no limit can be computed.
                                                    ris = SqlDateTime.MinValue
                                                End If
                                            Else
                                                ' Reading the coverage periods failed.
                                                ris = SqlDateTime.MinValue
                                            End If
                                        Else
                                            ' The second coverage count failed.
                                            ris = SqlDateTime.MinValue
                                        End If
                                    Else
                                        ' No priority row, or a priority with zero response
                                        ' minutes: the opening date is returned as the limit.
                                        ris = DataOraLimiteValida
                                    End If
                                Else
                                    ' The priority query failed.
                                    ris = SqlDateTime.MinValue
                                End If
                            Else
                                ' Loading the suspension rows failed. This path returns
                                ' SqlDateTime.MaxValue, unlike the other error paths, which return
                                ' MinValue.
                                ris = SqlDateTime.MaxValue
                            End If
                        Else
                            ' Counting the call's suspension periods failed.
                            ris = SqlDateTime.MinValue
                        End If
                    Else
                        ' The contract has no coverage periods, so the opening date is returned
                        ' unchanged.
                        ris = DataOraLimiteValida
                    End If
                Else
                    ' Counting the coverage periods failed.
                    ris = SqlDateTime.MinValue
                End If
            End If
        Else
            ' Reading the call record failed.
            ris = SqlDateTime.MinValue
        End If
        Finally
            ' The connection is closed here whatever path was taken. Readers left open on error
            ' paths are released with it.
            Connessione.Close()
        End Try
        '
        Return ris
    End Function

End Class

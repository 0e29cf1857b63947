' Three SQL Server CLR scalar functions read, through the in-process context connection, data
' about one call identified by organization, call type, reference year and call number.
' FNDateStartProcessingLimitNoSuspension first loads the call's suspension periods, then the
' priority's minute budget and the contract's weekly coverage windows. It then walks those windows
' week by week from the opening time, spending minutes only on working days, to find the moment
' the call becomes late. FNSuspensionTotalTime adds up the seconds of every suspension row,
' counting an open one up to the server's current time. FNIsTicketEvaluable decides from the
' call's close and evaluation dates, plus a contract or organization flag, whether the call can be
' evaluated. Each function opens its own connection, runs its queries one after another and
' reports failed queries through sentinel return values.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Computes when a call becomes late by spending the priority's MinutiStartProcessing budget
    ''' inside the contract's weekly coverage windows that fall on working days, starting from
    ''' DataApertura. It returns SqlDateTime.MinValue when a query fails or no coverage period is
    ''' loaded. It returns SqlDateTime.MaxValue when the latest suspension has no DataRiattivazione.
    ''' It returns DataApertura unchanged when the contract has no periods for SIDCopertura or the
    ''' budget is zero. Without a supplier it returns the call's stored DataScadenzaAttività, or
    ''' MinValue if that is NULL or the call is not found.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNDateStartProcessingLimitNoSuspension( _
          ByVal SIDOrganizzazione As SqlGuid _
        , ByVal SIDTipoChiamata As SqlGuid _
        , ByVal AnnoRiferimento As SqlInt16 _
        , ByVal NumeroChiamata As SqlInt32 _
        , ByVal SIDFornitore As SqlGuid _
        , ByVal SIDContratto As SqlGuid _
        , ByVal SIDCopertura As SqlGuid _
        , ByVal SIDPriorità As SqlGuid _
        , ByVal DataApertura As SqlDateTime) _
      As SqlDateTime
        '
        ' Funzione per ricavare il limite per il processamento, escludendo i periodi di sospensione,
        ' come data e ora a partire dalla quale una chiamata risulta in ritardo
        ' a partire da una data e ora.
        '
        Dim NumeroTotalePeriodi As Integer
        Dim NumeroPeriodiSospensione As Integer
        Dim NumeroPeriodiCopertura As Integer
        Dim GiornoSettimana As Integer
        Dim Cnt, I As Integer
        Dim Ora As Integer
        Dim Minuti As Integer
        Dim NumeroSettimana As Integer
        Dim NumeroSettimanaSuccessivo As Integer
        ' 1 when the current coverage period ends at the midnight closing its day, else 0; it is
        ' added to the rebuilt end date.
        Dim SpostaDataDiUnGiornoPerCalcoli As Integer
        ' Remaining minute budget, loaded from MinutiStartProcessing and reduced as coverage
        ' periods are consumed; the main loop runs only while it is above zero.
        Dim Minuti_Copertura As Double
        Dim TempoTrascorso As Double
        Dim TimeInizio As DateTime
        Dim TimeFine As DateTime
        Dim OraInizio As DateTime
        Dim OraFine As DateTime
        ' Per-iteration anchor: DataPeriodoCorrente shifted by whole weeks, from which each
        ' coverage period is placed on a real date; when the budget runs out it is set to the
        ' deadline and becomes the returned value.
        Dim NextMatchingDataTime As DateTime
        ' Starts at DataApertura; the coverage walk moves it to the first covered day and, when
        ' counting starts, to the point from which minutes are counted.
        Dim DataPeriodoCorrente As DateTime
        ' Every branch below assigns DataLimite, so this initial value is only a default.
        Dim DataLimite As SqlDateTime = SqlDateTime.MinValue
        Dim AppoggioTempoFine As SqlDateTime
        ' Reset for each suspension row, so after the read loop it describes only the last row
        ' read, which the ordering by DataSospensione makes the latest suspension.
        Dim SospensioneFineAperta As Boolean = False
        Dim WasTicketPreviouslySuspended As Boolean = False
        Dim CalcoloFatto As Boolean
        ' False until the first coverage period that ends after DataPeriodoCorrente and starts on
        ' a working day; from then on each later working-day period is consumed whole.
        Dim LimitBasedOnWorkingDay As Boolean
        ' Raised when the last coverage period of the week has been handled with minutes still
        ' left; the bottom of the loop turns it into Cnt = 0 and NumeroSettimana + 1.
        Dim ContinueLoop As Boolean
        Dim PrimaVolta As Boolean = True
        '-----
        Dim ConnLocale As SqlConnection
        Dim CmdLocale As SqlCommand = Nothing
        Dim RdrLocale As SqlDataReader = Nothing
        Dim ErroreLocale As Boolean = False
        '---
        Dim SIDTipoCopertura As Guid
        '---Variabile per la query
        Dim comando As String = ""

        Dim RecordPeriodiCopertura() As RecordPeriodoDiCopertura
        '---
        Dim mRecordPeriodiSospensione() As RecordPeriodoDiSospensione
        '---
        DataPeriodoCorrente = CDate(DataApertura)

        ' With the context connection the queries run in the calling session, and each reader is
        ' closed before the next command is executed on it.
        ConnLocale = New SqlConnection("context connection=true")
        ConnLocale.Open()

        ' A call without a supplier has no contract coverage to walk, so its stored due date is
        ' fetched; otherwise the same statement selects a constant built from DATA_DUMMY, and only
        ' whether it succeeds decides if the calculation goes on.
        If SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
            comando = "select DataScadenzaAttività"
        Else
            comando = "select " + Funzioni_di_conversione.TimeToSQLString(AAA_Funzioni_Visual_Basic.DATA_DUMMY)
        End If
        comando &= " from StoricoChiamate"
        comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
        comando &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        comando &= "   and AnnoRiferimento = @AnnoRiferimento"
        comando &= "   and NumeroChiamata = @NumeroChiamata"

        CmdLocale = New SqlCommand(comando, ConnLocale)
        CmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CmdLocale.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        CmdLocale.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        CmdLocale.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        ' A failed execution sets ErroreLocale, which is never cleared later in the function, and
        ' the result becomes SqlDateTime.MinValue.
        Try
            RdrLocale = CmdLocale.ExecuteReader
        Catch ExcErr As Exception
            ErroreLocale = True
        End Try

        If Not ErroreLocale Then
            With RdrLocale
                ' No matching call row leaves the value at SqlDateTime.MinValue and the function
                ' continues; it is not treated as an error.
                If .HasRows Then
                    .Read()
                    Try
                        ' GetDateTime throws on a NULL column, so a call without
                        ' DataScadenzaAttività ends up with SqlDateTime.MinValue.
                        AppoggioTempoFine = CType(.GetDateTime(0), SqlDateTime)
                    Catch ExcErr As Exception
                        AppoggioTempoFine = SqlDateTime.MinValue
                    End Try
                Else
                    AppoggioTempoFine = SqlDateTime.MinValue
                End If
                .Close()
            End With

            If SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                ' Without a supplier the due date read from the call is the answer; no coverage or
                ' suspension data is consulted.
                DataLimite = AppoggioTempoFine
            Else
                ' Counts the coverage periods defined for this supplier, contract and coverage;
                ' zero means there is no schedule to walk, and the limit is DataApertura itself.
                comando = "select count(*)"
                comando &= " from ContrattiTipiCoperturaPeriodi"
                comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
                comando = comando + "   and SIDFornitore = @SIDFornitore"
                comando = comando + "   and SIDContratto = @SIDContratto"
                comando = comando + "   and SIDCopertura = @SIDCopertura"

                CmdLocale = New SqlCommand(comando, ConnLocale)
                CmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CmdLocale.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                CmdLocale.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                CmdLocale.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                Try
                    RdrLocale = CmdLocale.ExecuteReader
                Catch ExcErr As Exception
                    ErroreLocale = True
                End Try

                If Not ErroreLocale Then
                    With RdrLocale
                        ' HasRows guards the read, and NumeroTotalePeriodi stays zero if no row
                        ' comes back.
                        If .HasRows Then
                            .Read()
                            NumeroTotalePeriodi = .GetInt32(0)
                        End If
                        .Close()
                    End With

                    If NumeroTotalePeriodi > 0 Then
                        '---> Ricavo il numero delle righe della tabella StoricoChiamatePeriodiSospensione.
                        comando = "select count(*)"
                        comando = comando + " from StoricoChiamatePeriodiSospensione"
                        comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
                        comando = comando + "   and SIDTipoChiamata = @SIDTipoChiamata"
                        comando = comando + "   and AnnoRiferimento = @AnnoRiferimento"
                        comando = comando + "   and NumeroChiamata = @NumeroChiamata"

                        CmdLocale = New SqlCommand(comando, ConnLocale)
                        CmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        CmdLocale.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                        CmdLocale.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        CmdLocale.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

                        Try
                            RdrLocale = CmdLocale.ExecuteReader
                        Catch ExcErr As Exception
                            ErroreLocale = True
                        End Try

                        If Not ErroreLocale Then
                            With RdrLocale
                                If .HasRows Then
                                    .Read()
                                    NumeroPeriodiSospensione = .GetInt32(0)
                                End If
                                .Close()
                            End With

                            ' With no suspension rows the array stays unallocated, and the overlap
                            ' check in the main loop is skipped because NumeroPeriodiSospensione
                            ' is zero.
                            If NumeroPeriodiSospensione > 0 Then

                                ' Sized from the count just read; the select below uses the same
                                ' filter, and Cnt fills this array one row at a time.
                                ReDim mRecordPeriodiSospensione(NumeroPeriodiSospensione - 1)

                                ' Ordered by DataSospensione so that the last row read, which
                                ' decides SospensioneFineAperta, is the most recent suspension.
                                comando = "select DataSospensione, DataRiattivazione"
                                comando = comando + " from StoricoChiamatePeriodiSospensione"
                                comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
                                comando = comando + "   and SIDTipoChiamata = @SIDTipoChiamata"
                                comando = comando + "   and AnnoRiferimento = @AnnoRiferimento"
                                comando = comando + "   and NumeroChiamata = @NumeroChiamata"
                                comando = comando + " order by DataSospensione"

                                CmdLocale = New SqlCommand(comando, ConnLocale)
                                CmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                CmdLocale.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                                CmdLocale.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                                CmdLocale.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

                                Try
                                    RdrLocale = CmdLocale.ExecuteReader
                                Catch ExcErr As Exception
                                    ErroreLocale = True
                                End Try

                                If Not ErroreLocale Then
                                With RdrLocale
                                    If .HasRows Then
                                        Cnt = 0
                                        While .Read
                                            SospensioneFineAperta = False

                                            Try
                                                TimeInizio = .GetDateTime(0)
                                            Catch ExcErr As Exception
                                                ' A NULL DataSospensione becomes DateTime.MinValue.
                                                TimeInizio = DateTime.MinValue
                                            End Try

                                            Try
                                                TimeFine = .GetDateTime(1)
                                            Catch ExcErr As Exception
                                                ' A NULL DataRiattivazione makes GetDateTime throw
                                                ' and marks the suspension as still open.
                                                SospensioneFineAperta = True
                                                TimeFine = DateTime.MaxValue
                                            End Try

                                            If PrimaVolta Then
                                                ' A suspension without DataRiattivazione is kept as
                                                ' a zero-length period at its own start. The flag is
                                                ' cleared when the next row is read.
                                                If Not SospensioneFineAperta Then
                                                    mRecordPeriodiSospensione(Cnt) = New RecordPeriodoDiSospensione(TimeInizio, TimeFine)
                                                Else
                                                    mRecordPeriodiSospensione(Cnt) = New RecordPeriodoDiSospensione(TimeInizio, TimeInizio)
                                                End If
                                            Else
                                                mRecordPeriodiSospensione(Cnt) = New RecordPeriodoDiSospensione(TimeInizio, TimeFine)
                                            End If

                                            Cnt = Cnt + 1
                                        End While

                                        .Close()
                                    End If
                                End With
                                End If
                            End If

                            ' When the latest suspension is still open no calculation is done, and
                            ' the limit is SqlDateTime.MaxValue; otherwise, including when there
                            ' are no suspensions, the budget is spent over the coverage schedule.
                            If Not SospensioneFineAperta Then
                                SIDTipoCopertura = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                ' Reads the minute budget for the priority under this contract;
                                ' GetInt16 below needs the column as smallint. With no matching
                                ' row the budget stays zero, which gives DataApertura as the
                                ' limit.
                                comando = "select SIDOrganizzazione, MinutiStartProcessing"
                                comando &= " from ContrattiTipiPriorità"
                                comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
                                comando = comando + "   and SIDFornitore = @SIDFornitore"
                                comando = comando + "   and SIDContratto = @SIDContratto"
                                comando = comando + "   and SIDPriorità = @SIDPriorita"

                                CmdLocale = New SqlCommand(comando, ConnLocale)
                                CmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                CmdLocale.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                CmdLocale.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                CmdLocale.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                                Try
                                    RdrLocale = CmdLocale.ExecuteReader
                                Catch ExcErr As Exception
                                    ErroreLocale = True
                                End Try

                                ' ErroreLocale is never reset, so a failure of the suspension row
                                ' query above also ends here, with SqlDateTime.MinValue.
                                If Not ErroreLocale Then

                                    With RdrLocale
                                        If .HasRows Then
                                            .Read()
                                            SIDTipoCopertura = .GetGuid(0)
                                            Minuti_Copertura = .GetInt16(1)
                                        End If
                                        .Close()
                                    End With

                                    ' A zero budget skips the coverage walk, and the limit is
                                    ' DataApertura itself.
                                    If Minuti_Copertura <> 0 Then
                                        ' Counted again to size the coverage array for the rows
                                        ' read next.
                                        comando = "select count(*)"
                                        comando &= " from ContrattiTipiCoperturaPeriodi"
                                        comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
                                        comando = comando + "   and SIDFornitore = @SIDFornitore"
                                        comando = comando + "   and SIDContratto = @SIDContratto"
                                        comando = comando + "   and SIDCopertura = @SIDCopertura"

                                        CmdLocale = New SqlCommand(comando, ConnLocale)
                                        CmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        CmdLocale.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                        CmdLocale.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                        CmdLocale.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                                        Try
                                            RdrLocale = CmdLocale.ExecuteReader
                                        Catch ExcErr As Exception
                                            ErroreLocale = True
                                        End Try

                                        If Not ErroreLocale Then
                                            With RdrLocale
                                                ' count(*) always yields one row, so Read is called
                                                ' without checking HasRows.
                                                .Read()
                                                NumeroPeriodiCopertura = .GetInt32(0)
                                                .Close()
                                            End With

                                            ' The upper bound is the count minus one; the load
                                            ' loop below fills one slot per row of the same
                                            ' filter.
                                            ReDim RecordPeriodiCopertura(NumeroPeriodiCopertura - 1)

                                            ' Ordered by day number and start time, which is the
                                            ' order in which Cnt walks the periods within each
                                            ' week.
                                            comando = "select GiornoDellaSettimana, OraInizio, OraFine"
                                            comando &= " from ContrattiTipiCoperturaPeriodi"
                                            comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
                                            comando = comando + "   and SIDFornitore = @SIDFornitore"
                                            comando = comando + "   and SIDContratto = @SIDContratto"
                                            comando = comando + "   and SIDCopertura = @SIDCopertura"
                                            comando = comando + " order by GiornoDellaSettimana, OraInizio"

                                            CmdLocale = New SqlCommand(comando, ConnLocale)
                                            CmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                            CmdLocale.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                            CmdLocale.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                            CmdLocale.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                                            Try
                                                RdrLocale = CmdLocale.ExecuteReader
                                            Catch ExcErr As Exception
                                                ErroreLocale = True
                                            End Try

                                            If Not ErroreLocale Then
                                                With RdrLocale
                                                    If .HasRows Then
                                                        Cnt = 0
                                                        While .Read
                                                            '
                                                            ' Carico i periodi di copertura nella struttura.
                                                            '
                                                            RecordPeriodiCopertura(Cnt) = New RecordPeriodoDiCopertura(.GetByte(0), .GetDateTime(1), .GetDateTime(2))
                                                            Cnt = Cnt + 1
                                                        End While
                                                    End If
                                                    .Close()
                                                End With
                                                ' Cnt is reused as the index of the current coverage
                                                ' period and starts from the first one.
                                                Cnt = 0

                                                ' True whenever at least one coverage period was
                                                ' counted; with none, the limit is
                                                ' SqlDateTime.MinValue.
                                                If Cnt <= (NumeroPeriodiCopertura - 1) Then
                                                    LimitBasedOnWorkingDay = False
                                                    CalcoloFatto = False
                                                    NumeroSettimana = 0
                                                    WasTicketPreviouslySuspended = True
                                                    '
                                                    '---> Verifico di essere nei giorni di copertura.
                                                    If AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno(RecordPeriodiCopertura, DataPeriodoCorrente) = False Then
                                                        '
                                                        '---> Parto dall'inizio del giorno successivo.
                                                        DataPeriodoCorrente = New DateTime(DataPeriodoCorrente.Year, DataPeriodoCorrente.Month, DataPeriodoCorrente.Day, 0, 0, 0)
                                                        ' Truncating to midnight before adding the day means
                                                        ' an opening at 15:30 on a day without coverage
                                                        ' resumes the search at 00:00 of the next day, not
                                                        ' at 15:30.
                                                        DataPeriodoCorrente = DateAdd(DateInterval.Day, 1, DataPeriodoCorrente)
                                                    End If
                                                    '
                                                    '---> Cerco la prima data utile.
                                                    While AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno(RecordPeriodiCopertura, DataPeriodoCorrente) = False
                                                        ' Does nothing when the opening day already has
                                                        ' coverage; otherwise it keeps stepping one day from
                                                        ' midnight until HaUnPeriodoDiCoperturaNelGiorno
                                                        ' finds a period on that day.
                                                        DataPeriodoCorrente = DateAdd(DateInterval.Day, 1, DataPeriodoCorrente)
                                                    End While

                                                    While AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno(RecordPeriodiCopertura, NextMatchingDataTime) = False
                                                        NextMatchingDataTime = DateAdd(DateInterval.Day, 1, NextMatchingDataTime)
                                                    End While
                                                    '
                                                    '---> Ciclo principale: scorro i periodi di copertura, settimana per settimana,
                                                    '     finché non sono esauriti i minuti a disposizione.
                                                    '
                                                    While ((Cnt <= (NumeroPeriodiCopertura - 1)) Or Not CalcoloFatto) And Minuti_Copertura > 0
                                                        '
                                                        ' Questo controllo vale per permettere al ciclo di partire almeno la prima volta.
                                                        '
                                                        CalcoloFatto = True
                                                        ' Cnt selects the period within the week; the stored
                                                        ' OraInizio and OraFine carry a time of day that is
                                                        ' rebuilt onto a real date below.
                                                        GiornoSettimana = RecordPeriodiCopertura(Cnt).GiornoSettimana
                                                        OraInizio = RecordPeriodiCopertura(Cnt).OraInizio
                                                        OraFine = RecordPeriodiCopertura(Cnt).OraFine

                                                        If Not (Cnt > (NumeroPeriodiCopertura - 1)) Then
                                                            ' Anchor for this pass: NumeroSettimana 2, for
                                                            ' example, places the week 14 days after
                                                            ' DataPeriodoCorrente.
                                                            NextMatchingDataTime = DateAdd(DateInterval.Day, CDbl(NumeroSettimana * 7), DataPeriodoCorrente)
                                                            NumeroSettimanaSuccessivo = DatePart(DateInterval.WeekOfYear, _
                                                                NextMatchingDataTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                                            ' An end stored as one day after
                                                            ' SqlDateTime.MinValue has hour and minute zero and
                                                            ' stands for the midnight closing the day;
                                                            ' rebuilding it from hour and minute alone would put
                                                            ' it at the start of the day, hence the extra day
                                                            ' added later.
                                                            If OraFine = DateAdd(DateInterval.Day, 1, CDate(SqlDateTime.MinValue)) Then
                                                                '---> Sposto di un giorno in avanti per ricomprendere la fine della copertura.
                                                                SpostaDataDiUnGiornoPerCalcoli = 1
                                                            Else
                                                                SpostaDataDiUnGiornoPerCalcoli = 0
                                                            End If
                                                            '
                                                            ' Inizializzo le variabili ora e minuti con i dati contenuti nella copertura.
                                                            '
                                                            Ora = DatePart(DateInterval.Hour, OraInizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                                            Minuti = DatePart(DateInterval.Minute, OraInizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                                            ' Only the hour and minute of the stored start are
                                                            ' kept; the date comes from the anchor.
                                                            OraInizio = NextMatchingDataTime.Date
                                                            ' Assegno alla data di inizio le ore e i minuti.
                                                            OraInizio = DateAdd(DateInterval.Hour, CDbl(Ora), OraInizio)
                                                            OraInizio = DateAdd(DateInterval.Minute, CDbl(Minuti), OraInizio)
                                                            '
                                                            '---> Porto la data sul giorno della settimana del periodo di copertura.
                                                            '
                                                            OraInizio = DateAdd(DateInterval.Day, CDbl(GiornoSettimana - Weekday(NextMatchingDataTime, FirstDayOfWeek.Monday)), OraInizio)
                                                            '
                                                            '---> Ricavo le ore.
                                                            Ora = DatePart(DateInterval.Hour, OraFine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                                            '---> Setto i minuti.
                                                            Minuti = DatePart(DateInterval.Minute, OraFine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                                            OraFine = NextMatchingDataTime.Date

                                                            OraFine = DateAdd(DateInterval.Hour, CDbl(Ora), OraFine)
                                                            OraFine = DateAdd(DateInterval.Minute, CDbl(Minuti), OraFine)
                                                            ' Same shift as for OraInizio: GiornoSettimana minus
                                                            ' the Monday-based weekday of the anchor (Monday 1
                                                            ' to Sunday 7). With the anchor on a Wednesday (3),
                                                            ' GiornoSettimana 5 moves the period 2 days forward
                                                            ' to Friday, and GiornoSettimana 1 moves it 2 days
                                                            ' back to Monday. A period can therefore land before
                                                            ' the anchor, which the OraFine >
                                                            ' DataPeriodoCorrente test below filters out.
                                                            OraFine = DateAdd(DateInterval.Day, CDbl(GiornoSettimana - Weekday(NextMatchingDataTime, FirstDayOfWeek.Monday)), OraFine)
                                                            ' Adds the extra day for periods ending at midnight:
                                                            ' a Friday period from 20:00 to midnight ends at
                                                            ' 00:00 Saturday instead of 00:00 Friday.
                                                            OraFine = DateAdd(DateInterval.Day, CDbl(SpostaDataDiUnGiornoPerCalcoli), OraFine)
                                                            '
                                                            ' Gestione delle sospensioni.
                                                            '
                                                            If NumeroPeriodiSospensione > 0 Then
                                                                ' Each suspension that PeriodiSovrapposti reports as
                                                                ' overlapping the placed window is passed with the
                                                                ' window to RicalcolaCopertura; the minute counting
                                                                ' below reads OraInizio and OraFine after these
                                                                ' calls, so this step must stay ahead of it.
                                                                For I = 0 To (NumeroPeriodiSospensione - 1)
                                                                    If Funzioni_di_conversione.PeriodiSovrapposti( _
                                                                          OraInizio, _
                                                                          OraFine, _
                                                                          mRecordPeriodiSospensione(I).DataOraInizio, _
                                                                          mRecordPeriodiSospensione(I).DataOraFine) Then
                                                                        Funzioni_di_conversione.RicalcolaCopertura(OraInizio, _
                                                                                                OraFine, _
                                                                                                mRecordPeriodiSospensione(I).DataOraInizio, _
                                                                                                mRecordPeriodiSospensione(I).DataOraFine)
                                                                    End If
                                                                Next
                                                            End If

                                                            ' Once counting has started, each later period on a
                                                            ' working day is consumed whole. This block runs
                                                            ' before the start test below, so the period that
                                                            ' starts the count is not also consumed here in the
                                                            ' same iteration.
                                                            If LimitBasedOnWorkingDay AndAlso _
                                                                Funzioni_di_conversione.WorkingDay( _
                                                                SIDOrganizzazione, _
                                                                SIDFornitore, _
                                                                SIDContratto, _
                                                                SIDCopertura, _
                                                                OraInizio) = True _
                                                                Then
                                                                ' For example, a period from 09:00 to 18:00 gives
                                                                ' 540 minutes; a budget of 600 leaves 60, and a
                                                                ' budget of 120 stops at 11:00.
                                                                TempoTrascorso = CDbl(DateDiff(DateInterval.Minute, OraInizio, OraFine))
                                                                ' The comparison is strict: a budget exactly equal
                                                                ' to the period's length ends at OraFine instead of
                                                                ' moving on.
                                                                If Minuti_Copertura > TempoTrascorso Then
                                                                    Minuti_Copertura = Minuti_Copertura - TempoTrascorso
                                                                Else
                                                                    ' The deadline falls inside this period, the
                                                                    ' remaining minutes after its start.
                                                                    NextMatchingDataTime = _
                                                                        DateAdd(DateInterval.Minute, Minuti_Copertura, OraInizio)
                                                                    Minuti_Copertura = 0
                                                                End If
                                                            End If
                                                            '
                                                            ' Test sull'ora di fine della copertura contro la data attuale:
                                                            ' se l'ora da verificare è minore della data attuale non è possibile fare il controllo.
                                                            '
                                                            If OraFine > DataPeriodoCorrente And Not LimitBasedOnWorkingDay Then
                                                                '
                                                                ' Controllo dei giorni lavorativi sull'inizio del periodo di copertura.
                                                                '
                                                                If Funzioni_di_conversione.WorkingDay( _
                                                                SIDOrganizzazione, _
                                                                SIDFornitore, _
                                                                SIDContratto, _
                                                                SIDCopertura, _
                                                                OraInizio) = True Then

                                                                    ' From here on, later working-day periods are
                                                                    ' consumed by the block above.
                                                                    LimitBasedOnWorkingDay = True

                                                                    ' The anchor is DataPeriodoCorrente plus
                                                                    ' NumeroSettimana weeks, so this holds only in a
                                                                    ' later week; counting then restarts from this
                                                                    ' period's start, and the week offset is reset so
                                                                    ' that later periods are placed relative to the new
                                                                    ' anchor.
                                                                    If DataPeriodoCorrente < NextMatchingDataTime Then
                                                                        DataPeriodoCorrente = OraInizio
                                                                        NextMatchingDataTime = DataPeriodoCorrente
                                                                        NumeroSettimana = 0
                                                                    End If

                                                                    ' A period that starts after the current time is
                                                                    ' counted from its start; when the current time
                                                                    ' falls inside the period, counting begins from the
                                                                    ' current time instead.
                                                                    If DataPeriodoCorrente < OraInizio Then
                                                                        DataPeriodoCorrente = OraInizio
                                                                        NextMatchingDataTime = DataPeriodoCorrente
                                                                    End If

                                                                    ' For example, an opening on Wednesday at 10:00 with
                                                                    ' a Wednesday period from 09:00 to 18:00 counts 480
                                                                    ' minutes. A 600-minute budget leaves 120, which a
                                                                    ' Thursday period starting at 09:00 turns into a
                                                                    ' limit of 11:00.
                                                                    TempoTrascorso = CDbl(DateDiff(DateInterval.Minute, NextMatchingDataTime, OraFine))

                                                                    If Minuti_Copertura > TempoTrascorso Then
                                                                        Minuti_Copertura = Minuti_Copertura - TempoTrascorso
                                                                        ' Last period of the week with minutes left: the
                                                                        ' loop wraps to the next week.
                                                                        If Cnt = (NumeroPeriodiCopertura - 1) Then
                                                                            ContinueLoop = True
                                                                        End If
                                                                    Else
                                                                        NextMatchingDataTime = _
                                                                            DateAdd(DateInterval.Minute, Minuti_Copertura, NextMatchingDataTime)
                                                                        Minuti_Copertura = 0
                                                                    End If
                                                                ElseIf Cnt = (NumeroPeriodiCopertura - 1) Then
                                                                    ' The last period of the week falls on a non-working
                                                                    ' day, so the loop moves on to the next week.
                                                                    ContinueLoop = True
                                                                End If
                                                            Else

                                                                ' Reached when the period ends before
                                                                ' DataPeriodoCorrente or when counting had already
                                                                ' started; at the last period of the week the loop
                                                                ' wraps to the next week.
                                                                If Cnt = (NumeroPeriodiCopertura - 1) Then
                                                                    ContinueLoop = True
                                                                End If
                                                            End If
                                                        ElseIf Minuti_Copertura > 0 Then
                                                            ContinueLoop = True
                                                        End If

                                                        ' Wrapping resets Cnt to the first period and
                                                        ' advances the week; otherwise the next period of
                                                        ' the same week is handled.
                                                        If ContinueLoop Then
                                                            Cnt = 0
                                                            NumeroSettimana = NumeroSettimana + 1
                                                            ContinueLoop = False
                                                        Else
                                                            Cnt = Cnt + 1
                                                        End If
                                                    End While

                                                    ' NextMatchingDataTime holds the instant at which
                                                    ' the budget ran out.
                                                    DataLimite = CType(NextMatchingDataTime, SqlDateTime)
                                                Else
                                                    DataLimite = SqlDateTime.MinValue
                                                End If
                                            Else
                                                ' The coverage row query failed.
                                                DataLimite = SqlDateTime.MinValue
                                            End If
                                        Else
                                            ' The coverage count query failed.
                                            DataLimite = SqlDateTime.MinValue
                                        End If
                                    Else
                                        ' Zero budget: DataPeriodoCorrente still equals
                                        ' DataApertura here because only the coverage walk moves
                                        ' it.
                                        DataLimite = CType(DataPeriodoCorrente, SqlDateTime)
                                    End If
                                Else
                                    DataLimite = SqlDateTime.MinValue
                                End If
                            Else
                                DataLimite = SqlDateTime.MaxValue
                            End If
                        Else
                            ' The suspension count query failed.
                            DataLimite = SqlDateTime.MinValue
                        End If
                    Else
                        ' No coverage periods exist for this contract and coverage, so
                        ' DataApertura is the limit.
                        DataLimite = CType(DataPeriodoCorrente, SqlDateTime)
                    End If
                Else
                    ' The first coverage count query failed.
                    DataLimite = SqlDateTime.MinValue
                End If
            End If
        Else
            ' The first query on the call failed.
            DataLimite = SqlDateTime.MinValue
        End If

        ConnLocale.Close()

        Return DataLimite

    End Function

    ''' <summary>
    ''' Returns the call's total suspension time in seconds. For each suspension row, one query
    ''' yields the seconds from DataSospensione to DataRiattivazione and the seconds from
    ''' DataSospensione to getdate(). A closed suspension adds the first figure, an open one the
    ''' second. For example, a closed 3600-second suspension plus an open one started 120 seconds
    ''' ago gives 3720. No rows or a failed query give 0.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
        Public Shared Function FNSuspensionTotalTime( _
          ByVal SIDOrganizzazione As SqlGuid _
        , ByVal SIDTipoChiamata As Guid _
        , ByVal AnnoRiferimento As SqlInt16 _
        , ByVal NumeroChiamata As SqlInt32 _
        ) As SqlInt32

        Dim TempoFineSospensione As SqlDateTime
        Dim TempoInizioSospensione As SqlDateTime
        Dim RitornoNumericoInteroBuffer As Integer
        ' Nothing for an Integer is 0, so the sum starts at zero.
        Dim RitornoNumericoIntero As Integer = Nothing

        '------------------
        '---Variabili per le query
        Dim cmdLocale As SqlCommand = Nothing
        Dim connLocale As SqlConnection
        Dim comando As String = ""
        Dim rdrLocale As SqlDataReader = Nothing
        ' OK becomes True when the query fails; rows are read only while it is False.
        Dim OK As Boolean = False
        '----------------------

        connLocale = New SqlConnection("context connection=true")

        connLocale.Open()

        ' SQL Server computes both durations in whole seconds; datediff returns NULL when
        ' DataRiattivazione is NULL.
        comando = "select DataSospensione, DataRiattivazione, datediff(second, DataSospensione, DataRiattivazione),"
        comando += " datediff(second, DataSospensione, getdate())"

        comando = comando + " from StoricoChiamatePeriodiSospensione"
        comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
        comando = comando + "   and SIDTipoChiamata = @SIDTipoChiamata"
        comando = comando + "   and AnnoRiferimento = @AnnoRiferimento"
        comando = comando + "   and NumeroChiamata = @NumeroChiamata"

        cmdLocale = New SqlCommand(comando, connLocale)
        cmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdLocale.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        cmdLocale.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        cmdLocale.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        Try
            rdrLocale = cmdLocale.ExecuteReader
        Catch ExcErr As Exception
            OK = True
        End Try

        '----
        If OK = False Then
            With rdrLocale
                If .HasRows Then
                    While .Read

                        TempoInizioSospensione = CType(.GetDateTime(0), SqlDateTime)

                        Try
                            ' GetDateTime throws on a NULL DataRiattivazione, which is the
                            ' open-suspension case.
                            TempoFineSospensione = CType(.GetDateTime(1), SqlDateTime)
                        Catch exc As Exception
                            ' Sospensione ancora aperta.
                            TempoFineSospensione = CType(DateTime.Now, SqlDateTime)
                        End Try

                        Try
                            ' For an open suspension the first datediff is NULL and GetInt32
                            ' throws, so the seconds up to getdate() are added instead.
                            RitornoNumericoInteroBuffer = .GetInt32(2)
                        Catch exc As Exception
                            RitornoNumericoInteroBuffer = .GetInt32(3)
                        End Try
                        '
                        ' Somma tutti i secondi di sospensione.
                        '
                        RitornoNumericoIntero = RitornoNumericoIntero + RitornoNumericoInteroBuffer
                    End While

                End If

                .Close()

            End With

        End If

        connLocale.Close()

        Return RitornoNumericoIntero

    End Function

    ''' <summary>
    ''' Decides whether the call can be evaluated. The call must have a DataChiusura and no
    ''' DataValutazione, and evaluation must be allowed by its contract or, for a call without a
    ''' support supplier, by its organization. Missing dates read as DATA_DUMMY. A missing call row,
    ''' a failed query or a missing flag row all give False.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsTicketEvaluable( _
          ByVal SIDOrganizzazione As SqlGuid _
        , ByVal SIDTipoChiamata As Guid _
        , ByVal AnnoRiferimento As SqlInt16 _
        , ByVal NumeroChiamata As SqlInt32 _
    ) As SqlBoolean

        Dim IsEvaluable As Boolean = False
        Dim E As String
        '------------------
        '---Variabili per le query
        Dim cmdLocale As SqlCommand = Nothing
        Dim connLocale As SqlConnection
        Dim rdrLocale As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim w_Errore As Boolean = False
        '----------------------
        Dim SIDSupporto As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDContratto As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        ' DATA_DUMMY stands for no date in both fields, and NULL columns below are mapped to it.
        Dim OperationDateTimeOrdered As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim FineOrario As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        ' Stays False unless the flag row is found.
        Dim ConsentiValutazione As Boolean = False

        connLocale = New SqlConnection("context connection=true")

        connLocale.Open()

        comando = "select SIDFornitoreSupporto, SIDContratto, DataChiusura, DataValutazione"
        comando += " from StoricoChiamate"

        comando = comando + " where SIDOrganizzazione = @SIDOrganizzazione"
        comando = comando + "   and SIDTipoChiamata = @SIDTipoChiamata"
        comando = comando + "   and AnnoRiferimento = @AnnoRiferimento"
        comando = comando + "   and NumeroChiamata = @NumeroChiamata"

        cmdLocale = New SqlCommand(comando, connLocale)
        cmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdLocale.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        cmdLocale.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        cmdLocale.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        Try

            rdrLocale = cmdLocale.ExecuteReader

        Catch ExcErr As Exception
            w_Errore = True
            E = ExcErr.Message

        End Try

        If Not w_Errore Then
            With rdrLocale
                If .HasRows Then
                    .Read()
                    ' Columns are read by name through GetOrdinal, so these reads do not depend on
                    ' the order of the select list.
                    SIDSupporto = .GetGuid(.GetOrdinal("SIDFornitoreSupporto"))
                    SIDContratto = .GetGuid(.GetOrdinal("SIDContratto"))

                    Try
                        ' A NULL DataChiusura throws in GetDateTime, and the call is then treated
                        ' as not closed.
                        FineOrario = CType(.GetDateTime(.GetOrdinal("DataChiusura")), SqlDateTime)

                    Catch Exc As Exception
                        FineOrario = AAA_Funzioni_Visual_Basic.DATA_DUMMY

                    End Try

                    Try
                        ' A NULL DataValutazione likewise means no evaluation has been made yet.
                        OperationDateTimeOrdered = CType(.GetDateTime(.GetOrdinal("DataValutazione")), SqlDateTime)

                    Catch Exc As Exception
                        OperationDateTimeOrdered = AAA_Funzioni_Visual_Basic.DATA_DUMMY

                    End Try

                End If

                .Close()
            End With

            If OperationDateTimeOrdered <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                '
                '---> IL TICKET NON E' VALUTABILE
                '
                ' Il ticket non può più essere valutabile
                ' poiché è già stata effettuata una valutazione.
                '
                IsEvaluable = False
                '
            ElseIf FineOrario <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                '
                ' IL TICKET POTREBBE ESSERE VALUTABILE
                '
                ' Controlla se la valutazione della chiamata è consentita
                ' dal contratto o, in sua assenza, dall'organizzazione.
                If SIDSupporto = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    comando = "select ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate"
                    comando += " from Organizzazioni"
                    comando += " where SIDOrganizzazione = @SIDOrganizzazione"
                Else
                    comando = "select ConsentiValutazioneChiamate"
                    comando += " from Contratti"
                    comando += " where SIDOrganizzazione = @SIDOrganizzazione"
                    comando += "   and SIDFornitore = @SIDFornitore"

                    comando += "   and SIDContratto = @SIDContratto"
                End If

                ' Both queries get all three parameters; the Organizzazioni query references only
                ' @SIDOrganizzazione and ignores the other two.
                cmdLocale = New SqlCommand(comando, connLocale)
                cmdLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdLocale.Parameters.AddWithValue("@SIDFornitore", SIDSupporto)
                cmdLocale.Parameters.AddWithValue("@SIDContratto", SIDContratto)

                Try
                    rdrLocale = cmdLocale.ExecuteReader
                Catch exc As Exception
                    w_Errore = True
                    E = exc.Message
                End Try

                If Not w_Errore Then

                    With rdrLocale

                        ' No matching row leaves ConsentiValutazione False, so the call is not
                        ' evaluable.
                        If .HasRows Then
                            .Read()
                            ConsentiValutazione = .GetBoolean(0)

                        End If

                        .Close()

                    End With

                End If


                ' Both conditions must hold; a failed flag query leaves ConsentiValutazione False,
                ' and the result stays False.
                If (ConsentiValutazione And FineOrario <> AAA_Funzioni_Visual_Basic.DATA_DUMMY) Then
                    IsEvaluable = True

                End If

            End If

        End If

        connLocale.Close()

        Return IsEvaluable

    End Function

End Class

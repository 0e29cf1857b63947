' Computes a deadline for a service call from its opening time by spending the priority's
' MinutiFix only inside the contract's weekly coverage periods, on days WorkingDay accepts, with
' the call's suspension periods taken out. A chain of queries on the SQL Server context connection
' feeds the calculation in a fixed order: call record, coverage-period count, suspension periods,
' priority MinutiFix, then the weekly coverage periods. Each query gates the next, and a failed
' query returns SqlDateTime.MinValue. When SIDFornitore equals GUID_NULLO, the stored
' DataScadenzaAttività is returned instead. Otherwise a week-by-week loop places each weekly
' period on real dates, passes it through the suspension helpers and consumes minutes until none
' remain.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic_Chiamate

Partial Public Class UserDefinedFunctions

    '---------------------------------------------------------------------------
    ' Server side
    '---------------------------------------------------------------------------

#Region "Server side"

#Region "Gestione Composizione Data + Ora"


    ''' <summary>
    ''' Returns SqlDateTime.MinValue when a query fails or coverage cannot be built, and
    ''' SqlDateTime.MaxValue when a suspension has no reactivation. It returns DataApertura
    ''' unchanged when the contract has no coverage periods or MinutiFix is zero, and the computed
    ''' deadline otherwise. DataAccessKind.Read is declared because every value comes from queries
    ''' on the context connection.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNDateFixLimit(ByVal SIDOrganizzazione As SqlGuid, _
                                          ByVal SIDTipoChiamata As SqlGuid, _
                                          ByVal AnnoRiferimento As SqlInt16, _
                                          ByVal NumeroChiamata As SqlInt32, _
                                          ByVal SIDFornitore As SqlGuid, _
                                          ByVal SIDContratto As SqlGuid, _
                                          ByVal SIDCopertura As SqlGuid, _
                                          ByVal SIDPriorità As SqlGuid, _
                                          ByVal DataApertura As SqlDateTime) As SqlDateTime

        ' Set to False here and never reassigned, so the check at the suspension reader always
        ' takes its Else branch, and a row without reactivation leaves StopLiquidazione True.
        Dim SOSPENSIONE_TRA_CONTIGUI As Boolean = False

        Dim DataMassima As Date
        Dim DataNuova As Date
        Dim MinutiFix As Double
        Dim j As Integer
        Dim numeroPeriodiDiSospensione As Integer
        Dim numeroPeriodiDellaCopertura As Integer
        Dim SettimanaSuccessiva As Boolean
        Dim periodiSospensione() As RecordPeriodoDiSospensione
        Dim periodiCopertura() As RecordPeriodoDiCopertura
        Dim ValoreDiRitorno As SqlDateTime
        Dim DataScadenzaAttività As SqlDateTime
        Dim StopLiquidazione As Boolean
        Dim FilterString As String
        Dim FirstDay As Boolean
        Dim OraInizio As Date
        Dim OraFine As Date
        Dim IntervalloInMinuti As Double
        Dim GiornoSettimana As Integer
        Dim OraSettimana As Integer
        Dim MinutiSettimana As Integer
        Dim i As Integer
        Dim IndiceSospensione As Integer
        Dim DataInizio As Date
        Dim DataFine As Date
        Dim WeekOfYearInizio As Integer
        Dim AggiungiUnGiorno As Integer
        Dim SIDTipoEventoFerie As Guid
        Dim NumPeriodiDiCopertura As Integer
        Dim ModificatoCalendarioDiCopertura As Boolean
        Dim CalendarioGiàModificato As Boolean
        Dim cnConnection As SqlConnection
        Dim cmdGenerico As SqlCommand
        Dim rstGenerico As SqlDataReader
        Dim ErroreInQuery As Boolean

        ' Default result, kept for any path that does not assign a more specific value.
        ValoreDiRitorno = SqlDateTime.MinValue
        StopLiquidazione = False
        ModificatoCalendarioDiCopertura = False
        cmdGenerico = Nothing
        rstGenerico = Nothing
        FilterString = ""
        ErroreInQuery = False
        ' DataNuova starts at the opening moment and is later moved to the start of the counting
        ' period; each scanned week is built as DataNuova plus 7 × j days.
        DataNuova = CType(DataApertura, Date)
        ' Every reader below is closed before the next command runs on this same connection.
        cnConnection = New SqlConnection("context connection=true")
        Try
        cnConnection.Open()

        ' With a supplier, a constant literal is selected instead, so this query only decides
        ' whether the function continues; DataScadenzaAttività is used only on the GUID_NULLO
        ' path.
        If SIDFornitore = GUID_NULLO Then
            FilterString = "select DataScadenzaAttività"
        Else
            FilterString = "select " & TimeToSQLString(DATA_DUMMY)
        End If
        FilterString = FilterString & " from StoricoChiamate"
        FilterString = FilterString & " where SIDOrganizzazione = @SIDOrganizzazione"
        FilterString = FilterString & "   and SIDTipoChiamata = @SIDTipoChiamata"
        FilterString = FilterString & "   and AnnoRiferimento = @AnnoRiferimento"
        FilterString = FilterString & "   and NumeroChiamata = @NumeroChiamata"
        cmdGenerico = New SqlCommand(FilterString, cnConnection)
        cmdGenerico.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdGenerico.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        cmdGenerico.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        cmdGenerico.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            rstGenerico = cmdGenerico.ExecuteReader
        Catch ex As Exception
            ErroreInQuery = True
        End Try
        If Not ErroreInQuery Then
            With rstGenerico
                If .HasRows Then
                    .Read()
                    Try
                        ' A NULL or non-date value makes GetDateTime throw, which maps to
                        ' MinValue, as does a missing call row.
                        DataScadenzaAttività = .GetDateTime(0)
                    Catch ex As Exception
                        DataScadenzaAttività = SqlDateTime.MinValue
                    End Try
                Else
                    DataScadenzaAttività = SqlDateTime.MinValue
                End If
                .Close()
            End With

            ' Without a supplier no coverage calculation is done; the stored expiry, or MinValue,
            ' is the result.
            If SIDFornitore = GUID_NULLO Then
                ValoreDiRitorno = DataScadenzaAttività
            Else
                ' This count only decides whether the contract coverage has any periods at all;
                ' the same query is repeated later to size the periods array.
                FilterString = "select count(*)"
                FilterString = FilterString & " from ContrattiTipiCoperturaPeriodi"
                FilterString = FilterString & " where SIDOrganizzazione = @SIDOrganizzazione"
                FilterString = FilterString & "   and SIDFornitore = @SIDFornitore"
                FilterString = FilterString & "   and SIDContratto = @SIDContratto"
                FilterString = FilterString & "   and SIDCopertura = @SIDCopertura"
                cmdGenerico = New SqlCommand(FilterString, cnConnection)
                cmdGenerico.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdGenerico.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                cmdGenerico.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                cmdGenerico.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                Try
                    rstGenerico = cmdGenerico.ExecuteReader
                Catch ex As Exception
                    ErroreInQuery = True
                End Try
                If Not ErroreInQuery Then
                    With rstGenerico
                        If .HasRows Then
                            .Read()
                            numeroPeriodiDellaCopertura = .GetInt32(0)
                        End If
                        .Close()
                    End With

                    ' With zero coverage periods, the opening date is returned unchanged at the
                    ' matching Else.
                    If numeroPeriodiDellaCopertura > 0 Then
                        '. Deve considerare anche i periodi di sospensione/riattivazione delle chiamate
                        '  bloccate (DELTA 5: Inzio attività bloccata tramite data inizio specifico)
                        FilterString = "select count(*)"
                        FilterString = FilterString & " from StoricoChiamatePeriodiSospensione"
                        FilterString = FilterString & " where SIDOrganizzazione = @SIDOrganizzazione"
                        FilterString = FilterString & "   and SIDTipoChiamata = @SIDTipoChiamata"
                        FilterString = FilterString & "   and AnnoRiferimento = @AnnoRiferimento"
                        FilterString = FilterString & "   and NumeroChiamata = @NumeroChiamata"
                        cmdGenerico = New SqlCommand(FilterString, cnConnection)
                        cmdGenerico.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        cmdGenerico.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                        cmdGenerico.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        cmdGenerico.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                        Try
                            rstGenerico = cmdGenerico.ExecuteReader
                        Catch ex As Exception
                            ErroreInQuery = True
                        End Try
                        If Not ErroreInQuery Then
                            With rstGenerico
                                If .HasRows Then
                                    .Read()
                                    ' count(*) yields one row, so the count is 0 when the call has
                                    ' no suspension rows.
                                    numeroPeriodiDiSospensione = .GetInt32(0)
                                End If
                                .Close()
                            End With
                            ' The periods array is sized from the count just read, and the rows
                            ' below fill it from index 0 in order.
                            If numeroPeriodiDiSospensione > 0 Then
                                ReDim periodiSospensione(numeroPeriodiDiSospensione - 1)
                                FilterString = "select DataSospensione, DataRiattivazione"
                                FilterString = FilterString & " from StoricoChiamatePeriodiSospensione"
                                FilterString = FilterString & " where SIDOrganizzazione = @SIDOrganizzazione"
                                FilterString = FilterString & "   and SIDTipoChiamata = @SIDTipoChiamata"
                                FilterString = FilterString & "   and AnnoRiferimento = @AnnoRiferimento"
                                FilterString = FilterString & "   and NumeroChiamata = @NumeroChiamata"
                                ' Sorting by DataSospensione makes periodiSospensione run in start
                                ' order, which is the order in which they are applied to each
                                ' coverage window.
                                FilterString = FilterString & " order by DataSospensione"
                                cmdGenerico = New SqlCommand(FilterString, cnConnection)
                                cmdGenerico.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                cmdGenerico.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                                cmdGenerico.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                                cmdGenerico.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                                Try
                                    rstGenerico = cmdGenerico.ExecuteReader
                                Catch ex As Exception
                                    ErroreInQuery = True
                                End Try
                                With rstGenerico
                                    If .HasRows Then
                                        i = 0
                                        While .Read()
                                            Try
                                                ' A NULL suspension start becomes Date.MinValue, so
                                                ' the suspension reaches back to any window before
                                                ' its end.
                                                DataInizio = .GetDateTime(0)
                                            Catch ex As Exception
                                                DataInizio = Date.MinValue
                                            End Try
                                            Try
                                                ' GetDateTime throws on a NULL DataRiattivazione, so
                                                ' a suspension still open sets StopLiquidazione and
                                                ' gets an end of Date.MaxValue.
                                                DataFine = .GetDateTime(1)
                                            Catch ex As Exception
                                                StopLiquidazione = True
                                                DataFine = Date.MaxValue
                                            End Try
                                            If SOSPENSIONE_TRA_CONTIGUI = True Then
                                                If StopLiquidazione = False Then
                                                    periodiSospensione(i) = New RecordPeriodoDiSospensione(DataInizio, DataFine)
                                                Else
                                                    StopLiquidazione = False
                                                    periodiSospensione(i) = New RecordPeriodoDiSospensione(DataInizio, DataInizio)
                                                End If
                                            Else
                                                ' This path does not reset StopLiquidazione, so one
                                                ' open suspension among several rows still makes the
                                                ' function return MaxValue.
                                                periodiSospensione(i) = New RecordPeriodoDiSospensione(DataInizio, DataFine)
                                            End If
                                            i = i + 1
                                        End While
                                        .Close()
                                    End If
                                End With
                            End If

                            ' An open suspension means no deadline can be reached, so
                            ' SqlDateTime.MaxValue is returned at the matching Else.
                            If StopLiquidazione = False Then
                                SIDTipoEventoFerie = GUID_NULLO
                                ' The priority row supplies MinutiFix for this supplier, contract
                                ' and priority.
                                FilterString = "select SIDOrganizzazione, MinutiFix"
                                FilterString = FilterString & " from ContrattiTipiPriorità"
                                FilterString = FilterString & " where SIDOrganizzazione = @SIDOrganizzazione"
                                FilterString = FilterString & "   and SIDFornitore = @SIDFornitore"
                                FilterString = FilterString & "   and SIDContratto = @SIDContratto"
                                FilterString = FilterString & "   and SIDPriorità = @SIDPriorita"
                                cmdGenerico = New SqlCommand(FilterString, cnConnection)
                                cmdGenerico.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                cmdGenerico.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                cmdGenerico.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                cmdGenerico.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                                Try
                                    rstGenerico = cmdGenerico.ExecuteReader
                                Catch ex As Exception
                                    ErroreInQuery = True
                                End Try
                                If Not ErroreInQuery Then
                                    With rstGenerico
                                        If .HasRows Then
                                            .Read()
                                            SIDTipoEventoFerie = .GetGuid(0)
                                            ' The smallint is widened to Double. If no priority
                                            ' row exists, MinutiFix keeps its default 0 and the
                                            ' opening date is returned unchanged.
                                            MinutiFix = .GetInt16(1)
                                        End If
                                        .Close()
                                    End With
                                    ' A zero MinutiFix means nothing to add, so DataNuova, still
                                    ' equal to DataApertura, is returned.
                                    If MinutiFix <> 0 Then
                                        FilterString = "select count(*)"
                                        FilterString = FilterString & " from ContrattiTipiCoperturaPeriodi"
                                        FilterString = FilterString & " where SIDOrganizzazione = @SIDOrganizzazione"
                                        FilterString = FilterString & "   and SIDFornitore = @SIDFornitore"
                                        FilterString = FilterString & "   and SIDContratto = @SIDContratto"
                                        FilterString = FilterString & "   and SIDCopertura = @SIDCopertura"
                                        cmdGenerico = New SqlCommand(FilterString, cnConnection)
                                        cmdGenerico.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        cmdGenerico.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                        cmdGenerico.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                        cmdGenerico.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                        Try
                                            rstGenerico = cmdGenerico.ExecuteReader
                                        Catch ex As Exception
                                            ErroreInQuery = True
                                        End Try
                                        If Not ErroreInQuery Then
                                            With rstGenerico
                                                ' count(*) always returns one row, so Read is called
                                                ' without checking HasRows.
                                                .Read()
                                                NumPeriodiDiCopertura = .GetInt32(0)
                                                .Close()
                                            End With
                                            ' When the count is 0, ReDim to −1 gives an empty
                                            ' array and the guard below returns MinValue.
                                            ReDim periodiCopertura(NumPeriodiDiCopertura - 1)
                                            FilterString = "select GiornoDellaSettimana, OraInizio, OraFine"
                                            FilterString = FilterString & " from ContrattiTipiCoperturaPeriodi"
                                            FilterString = FilterString & " where SIDOrganizzazione = @SIDOrganizzazione"
                                            FilterString = FilterString & "   and SIDFornitore = @SIDFornitore"
                                            FilterString = FilterString & "   and SIDContratto = @SIDContratto"
                                            FilterString = FilterString & "   and SIDCopertura = @SIDCopertura"
                                            ' Ordering by day and start time makes i walk the week
                                            ' in time order. The first window ending after
                                            ' DataNuova starts the count, and every later i falls
                                            ' later in the same week.
                                            FilterString = FilterString & " order by GiornoDellaSettimana, OraInizio"
                                            cmdGenerico = New SqlCommand(FilterString, cnConnection)
                                            cmdGenerico.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                            cmdGenerico.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                            cmdGenerico.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                            cmdGenerico.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                            Try
                                                rstGenerico = cmdGenerico.ExecuteReader
                                            Catch ex As Exception
                                                ErroreInQuery = True
                                            End Try
                                            If Not ErroreInQuery Then
                                                With rstGenerico
                                                    If .HasRows Then
                                                        i = 0
                                                        While .Read()
                                                            ' GiornoDellaSettimana is a day number with Monday
                                                            ' as 1, matching the Weekday shift below. Only the
                                                            ' hour and minute of OraInizio and OraFine are used
                                                            ' later.
                                                            periodiCopertura(i) = New RecordPeriodoDiCopertura(.GetByte(0), .GetDateTime(1), .GetDateTime(2))
                                                            i = i + 1
                                                        End While
                                                    End If
                                                    .Close()
                                                End With

                                                i = 0
                                                ' True only when at least one coverage period was
                                                ' read; otherwise MinValue is returned.
                                                If i <= NumPeriodiDiCopertura - 1 Then
                                                    FirstDay = False
                                                    CalendarioGiàModificato = False
                                                    j = 0
                                                    ModificatoCalendarioDiCopertura = True

                                                    ' If the opening day has no coverage, counting moves
                                                    ' to midnight of the next day. For example, a
                                                    ' Saturday 15:40 opening with Monday–Friday coverage
                                                    ' goes to Sunday 00:00, then the loop below moves it
                                                    ' to Monday 00:00.
                                                    If HaUnPeriodoDiCoperturaNelGiorno(periodiCopertura, DataNuova) = False Then
                                                        DataNuova = New Date(DataNuova.Year, DataNuova.Month, DataNuova.Day, 0, 0, 0)
                                                        DataNuova = DateAdd(DateInterval.Day, 1, DataNuova)
                                                    End If
                                                    ' Advances whole days, keeping midnight, until
                                                    ' HaUnPeriodoDiCoperturaNelGiorno reports coverage
                                                    ' on the day of DataNuova.
                                                    While HaUnPeriodoDiCoperturaNelGiorno(periodiCopertura, DataNuova) = False
                                                        DataNuova = DateAdd(DateInterval.Day, 1, DataNuova)
                                                    End While

                                                    ' DataMassima still holds the default Date here. The
                                                    ' first loop pass overwrites it before use, so this
                                                    ' value is returned only if the loop does not run,
                                                    ' which happens when MinutiFix is negative.
                                                    While HaUnPeriodoDiCoperturaNelGiorno(periodiCopertura, DataMassima) = False
                                                        DataMassima = DateAdd(DateInterval.Day, 1, DataMassima)
                                                    End While

                                                    ' The Or clause forces the first pass;
                                                    ' CalendarioGiàModificato turns True at once. After
                                                    ' that, the loop runs while i indexes a period and
                                                    ' minutes remain. Each pass handles weekly period i
                                                    ' in week offset j.
                                                    While (i <= NumPeriodiDiCopertura - 1 Or CalendarioGiàModificato = False) And MinutiFix > 0
                                                        CalendarioGiàModificato = True
                                                        GiornoSettimana = periodiCopertura(i).GiornoSettimana
                                                        OraInizio = periodiCopertura(i).OraInizio
                                                        OraFine = periodiCopertura(i).OraFine
                                                        If i <= NumPeriodiDiCopertura - 1 Then
                                                            '. Inizio settimana
                                                            DataMassima = DateAdd(DateInterval.Day, j * 7, DataNuova)
                                                            WeekOfYearInizio = DatePart(DateInterval.WeekOfYear, DataMassima)
                                                            ' An end time equal to one day past
                                                            ' SqlDateTime.MinValue has hour and minute 0, so it
                                                            ' would land at midnight at the start of the day.
                                                            ' AggiungiUnGiorno moves it to the next midnight:
                                                            ' Friday 14:00 to that value becomes Friday 14:00 to
                                                            ' Saturday 00:00.
                                                            If OraFine = DateAdd(DateInterval.Day, 1, CType(SqlDateTime.MinValue, Date)) Then
                                                                AggiungiUnGiorno = 1
                                                            Else
                                                                AggiungiUnGiorno = 0
                                                            End If
                                                            ' Copies hour and minute onto the scanned week's
                                                            ' date and drops seconds, so windows always start on
                                                            ' whole minutes.
                                                            OraSettimana = DatePart(DateInterval.Hour, OraInizio)
                                                            MinutiSettimana = DatePart(DateInterval.Minute, OraInizio)
                                                            OraInizio = DataMassima.Date
                                                            OraInizio = DateAdd(DateInterval.Hour, OraSettimana, OraInizio)
                                                            OraInizio = DateAdd(DateInterval.Minute, MinutiSettimana, OraInizio)
                                                            ' Weekday with vbMonday gives Monday = 1 through
                                                            ' Sunday = 7. With DataMassima on a Wednesday (3),
                                                            ' GiornoSettimana 5 shifts by +2 to Friday and
                                                            ' GiornoSettimana 1 shifts by −2 to Monday. Days
                                                            ' earlier than DataNuova are skipped by the OraFine
                                                            ' test below.
                                                            OraInizio = DateAdd(DateInterval.Day, GiornoSettimana - Weekday(DataMassima, vbMonday), OraInizio)
                                                            OraSettimana = DatePart(DateInterval.Hour, OraFine)
                                                            MinutiSettimana = DatePart(DateInterval.Minute, OraFine)
                                                            OraFine = DataMassima.Date
                                                            OraFine = DateAdd(DateInterval.Hour, OraSettimana, OraFine)
                                                            OraFine = DateAdd(DateInterval.Minute, MinutiSettimana, OraFine)
                                                            OraFine = DateAdd(DateInterval.Day, GiornoSettimana - Weekday(DataMassima, vbMonday), OraFine)
                                                            ' Applied after the weekday shift so the
                                                            ' next-midnight end stays on the day after the
                                                            ' window's own weekday.
                                                            OraFine = DateAdd(DateInterval.Day, AggiungiUnGiorno, OraFine)

                                                            '. Tiene conto dei periodi di sospenzione dell'attività
                                                            If numeroPeriodiDiSospensione > 0 Then
                                                                ' Every suspension overlapping the window, as judged
                                                                ' by PeriodiSovrapposti, is passed with the window
                                                                ' to RicalcolaCopertura. They are taken in
                                                                ' DataSospensione order.
                                                                For IndiceSospensione = 0 To numeroPeriodiDiSospensione - 1
                                                                    If PeriodiSovrapposti(OraInizio, _
                                                                                          OraFine, _
                                                                                          periodiSospensione(IndiceSospensione).DataOraInizio, _
                                                                                          periodiSospensione(IndiceSospensione).DataOraFine) = True Then
                                                                        RicalcolaCopertura(OraInizio, _
                                                                                           OraFine, _
                                                                                           periodiSospensione(IndiceSospensione).DataOraInizio, _
                                                                                           periodiSospensione(IndiceSospensione).DataOraFine)
                                                                    End If
                                                                Next
                                                            End If

                                                            ' Once counting has started, each later window on a
                                                            ' working day consumes its full length. If the
                                                            ' remaining minutes fit, the deadline is the window
                                                            ' start plus the remainder: 90 left in a 09:00–13:00
                                                            ' window gives 10:30. This runs before the start
                                                            ' block so the window that starts counting is not
                                                            ' also charged here in the same pass.
                                                            If FirstDay Then
                                                                If WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, OraInizio) = True Then
                                                                    IntervalloInMinuti = DateDiff(DateInterval.Minute, OraInizio, OraFine)
                                                                    If MinutiFix > IntervalloInMinuti Then
                                                                        MinutiFix = MinutiFix - IntervalloInMinuti
                                                                    Else
                                                                        DataMassima = DateAdd(DateInterval.Minute, MinutiFix, OraInizio)
                                                                        MinutiFix = 0
                                                                    End If
                                                                End If
                                                            End If

                                                            ' The first window that ends after DataNuova on a
                                                            ' working day starts the count. Earlier windows in
                                                            ' the week, or non-working days, are skipped.
                                                            If OraFine > DataNuova And Not FirstDay Then
                                                                If WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, OraInizio) = True Then
                                                                    FirstDay = True
                                                                    ' DataMassima equals DataNuova plus 7 × j, so this
                                                                    ' holds only when j > 0. The count start moves to
                                                                    ' this window's start, and j returns to 0 so later
                                                                    ' weeks are measured from the new DataNuova.
                                                                    If DataNuova < DataMassima Then
                                                                        DataNuova = OraInizio
                                                                        DataMassima = DataNuova
                                                                        j = 0
                                                                    End If
                                                                    ' An opening before the window start counts from the
                                                                    ' window start. An opening inside the window keeps
                                                                    ' DataMassima at DataNuova, so only the rest of the
                                                                    ' window counts: window 08:00–12:00, opening 10:00,
                                                                    ' 60 minutes gives 11:00.
                                                                    If DataNuova < OraInizio Then
                                                                        DataNuova = OraInizio
                                                                        DataMassima = DataNuova
                                                                    End If
                                                                    ' Measured from DataMassima, the actual count start,
                                                                    ' not from OraInizio, so a partly elapsed window
                                                                    ' only contributes its remainder.
                                                                    IntervalloInMinuti = DateDiff(DateInterval.Minute, DataMassima, OraFine)
                                                                    If MinutiFix > IntervalloInMinuti Then
                                                                        MinutiFix = MinutiFix - IntervalloInMinuti
                                                                        ' Minutes remain after the last period of the week,
                                                                        ' so scanning continues with the first period of the
                                                                        ' next week.
                                                                        If i = NumPeriodiDiCopertura - 1 Then
                                                                            SettimanaSuccessiva = True
                                                                        End If
                                                                    Else
                                                                        ' The remaining minutes fit inside this window, so
                                                                        ' the deadline is fixed and the loop ends on
                                                                        ' MinutiFix = 0.
                                                                        DataMassima = DateAdd(DateInterval.Minute, MinutiFix, DataMassima)
                                                                        MinutiFix = 0
                                                                    End If
                                                                ElseIf i = NumPeriodiDiCopertura - 1 Then
                                                                    ' The last period fell on a non-working day before
                                                                    ' counting started, so the next week is tried.
                                                                    SettimanaSuccessiva = True
                                                                End If
                                                            ElseIf i = NumPeriodiDiCopertura - 1 Then
                                                                ' The last period is either already past DataNuova's
                                                                ' start test or counting has begun, so the next week
                                                                ' follows.
                                                                SettimanaSuccessiva = True
                                                            End If
                                                        Else
                                                            If MinutiFix > 0 Then
                                                                SettimanaSuccessiva = True
                                                            End If
                                                        End If

                                                        ' Moving to the next week resets i to the first
                                                        ' period and increases the week offset j used at the
                                                        ' window anchor.
                                                        If SettimanaSuccessiva Then
                                                            i = 0
                                                            j = j + 1
                                                            SettimanaSuccessiva = False
                                                        Else
                                                            i = i + 1
                                                        End If
                                                    End While
                                                    ' When the loop ends with MinutiFix at 0,
                                                    ' DataMassima holds the moment the last minute is
                                                    ' spent.
                                                    ValoreDiRitorno = CType(DataMassima, SqlDateTime)
                                                Else
                                                    ' No coverage periods were read, so no deadline can
                                                    ' be built.
                                                    ValoreDiRitorno = SqlDateTime.MinValue
                                                End If
                                            Else
                                                ' Failure while reading the coverage periods.
                                                ValoreDiRitorno = SqlDateTime.MinValue
                                            End If
                                        Else
                                            ' Failure while counting the coverage periods for
                                            ' sizing.
                                            ValoreDiRitorno = SqlDateTime.MinValue
                                        End If
                                    Else
                                        ' MinutiFix is zero, so the opening moment is returned as
                                        ' the deadline.
                                        ValoreDiRitorno = CType(DataNuova, SqlDateTime)
                                    End If
                                Else
                                    ' Failure reading the priority row.
                                    ValoreDiRitorno = SqlDateTime.MinValue
                                End If
                            Else
                                ' An open suspension postpones the deadline indefinitely, shown as
                                ' SqlDateTime.MaxValue.
                                ValoreDiRitorno = SqlDateTime.MaxValue
                            End If
                        Else
                            ' Failure counting the suspension periods.
                            ValoreDiRitorno = SqlDateTime.MinValue
                        End If
                    Else
                        ' No coverage periods exist for the contract coverage, so the opening
                        ' moment is returned unchanged.
                        ValoreDiRitorno = CType(DataNuova, SqlDateTime)
                    End If
                Else
                    ' Failure counting the coverage periods.
                    ValoreDiRitorno = SqlDateTime.MinValue
                End If
            End If
        Else
            ' Failure running the first query on StoricoChiamate.
            ValoreDiRitorno = SqlDateTime.MinValue
        End If
        Return ValoreDiRitorno
        Finally
            ' Runs on every path, including exceptions that the inner Try blocks do not catch,
            ' such as reads of the coverage rows, so the context connection is always disposed.
            cnConnection.Dispose()
        End Try
    End Function

#End Region

#End Region 'Server side

End Class

' SQL Server CLR scalar functions that compute deadlines for one call row, identified by
' organisation, call type, reference year and call number, and read through the in-process context
' connection. FNDateFixLimitNoSuspension walks the contract's weekly coverage windows forward from
' the opening time and consumes the priority's fix minutes only inside windows that WorkingDay
' accepts. Before a window is used, each overlapping suspension period is passed with the window
' bounds to RicalcolaCopertura. The function returns the moment the minutes run out.
' FNDateNearestLimit evaluates the sibling limit functions in T-SQL on the same call row and picks
' one result relative to the current time. Both functions open their connection inside Try,
' release the reader and connection in Finally, and report caught query failures by returning
' SqlDateTime.MinValue instead of raising.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports Microsoft.VisualBasic

Imports LanleRix.Database.AAA_Funzioni_Visual_Basic


Partial Public Class UserDefinedFunctions

#Region "Public Shared Functions"

#Region "DataFineSospensione, DataFermoAttività, ..."
    ''' <summary>
    ''' There are several outcomes. With no supplier it returns the stored DataScadenzaAttività.
    ''' With a supplier it returns DataApertura unchanged when the contract has no coverage rows or
    ''' no fix minutes, and the computed fix deadline when minutes are positive. It returns
    ''' SqlDateTime.MinValue when a query fails or no coverage rows load. Every query filters on the
    ''' same key parameters, and each reader is closed before the next command runs on the shared
    ''' connection.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNDateFixLimitNoSuspension( _
                ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, _
                ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, _
                ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16, _
                ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32, _
                ByVal SIDFornitore As System.Data.SqlTypes.SqlGuid, _
                ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, _
                ByVal SIDCopertura As System.Data.SqlTypes.SqlGuid, _
                ByVal SIDPriorità As System.Data.SqlTypes.SqlGuid, _
                ByVal DataApertura As System.Data.SqlTypes.SqlDateTime _
            ) As System.Data.SqlTypes.SqlDateTime
        '
        Dim lDataScadenzaIntervento As System.Data.SqlTypes.SqlDateTime
        ' Remaining fix time in minutes, loaded from the MinutiFix column. Each consumed window
        ' reduces it, and it is set to zero once the deadline is found; the main loop runs only
        ' while it is above zero.
        Dim lOreFix As Double
        ' Row counts of the contract's coverage periods and of the call's suspension periods; the
        ' second also sizes lPeriodiSospensione.
        Dim lNPeriodicoperturaNoSospensione As Integer, lNPeriodicoperturaSondiSospensione As Integer
        ' Set when the week's last coverage row is passed with minutes still owed, so the loop
        ' restarts at index 0 one week later; it is cleared right after that restart.
        Dim lDoveCoperturaMancante As Boolean
        ' Set when a suspension row has no readable end. With VALIDO_PRINCIPIO_SEQUENZA_RECORD
        ' True it is cleared again for the same row, so only a False constant lets it survive to
        ' the check that returns SqlDateTime.MaxValue.
        Dim lDoveCoperturaCorreggiDataOraFine As Boolean
        ' Suspension periods of the call ordered by start, filled once and then compared against
        ' every coverage window built in the loop.
        Dim lPeriodiSospensione() As RecordPeriodoDiSospensione

        ' Validità del principio di sequenzialità delle ricerche tra periodi di sospensione 
        Dim VALIDO_PRINCIPIO_SEQUENZA_RECORD As Boolean = True

        ' Index over lPeriodiSospensione in the overlap check.
        Dim lIndice As Integer
        ' Write position while loading suspension rows.
        Dim lIndice2 As Integer

        ' Minutes available in the current window, measured either over the whole window or from
        ' the current point to its end.
        Dim lOreFixCopertura As Double
        ' Hold the start and end of each suspension row while it is read.
        Dim lDataInizioCopertura As DateTime
        Dim lDataFineCopertura As DateTime

        Dim lCommand As SqlClient.SqlCommand
        Dim lConnection As SqlClient.SqlConnection
        ' Candidate deadline: the week anchor while scanning, then window start or current point
        ' plus the remaining minutes once they run out, and finally the returned value.
        Dim lDataOraCorrente As DateTime
        ' Starts as DataApertura and is moved to the first covered day, then to the start of the
        ' first usable window; the week offset is added to it on each pass.
        Dim lDataOraIntervento As DateTime

        ' Holds the minute part of the stored start time, and then of the end time, while the
        ' window bounds are rebuilt.
        Dim lMinutiFix As Double
        '
        Dim lWorkingDayInizio As Integer
        '
        Dim lNWorkingDay As Integer, lNWeek As Integer
        Dim lGiornoInizio As Integer
        Dim lOraInizio As Integer, lOraFine As Integer
        ' False until the first window that ends after lDataOraIntervento and passes WorkingDay;
        ' afterwards whole windows are consumed from their start.
        Dim lIsIntervalloPerPunto As Boolean
        Dim lIDFornitore As Guid
        ' Set on the first loop pass, so the Or in the loop condition only affects entry.
        Dim lFornituraInCorso As Boolean
        Dim lAlmenoUnTentativoEseguito As Boolean
        Dim lSql As String
        Dim lErrorFound As Boolean
        Dim lOraInizioPeriodo As DateTime
        Dim lOraFinePeriodo As DateTime

        ' Weekly coverage rows: day of week as a byte, plus start and end times. Only their hour
        ' and minute are used, apart from the end comparison against one day after
        ' SqlDateTime.MinValue.
        Dim lRecordPeriodiCopertura() As RecordPeriodoDiCopertura
        Dim lIndex As Integer
        Dim lNumeroRecord As Integer
        Dim lReader As SqlClient.SqlDataReader
        '
        FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
        lDoveCoperturaCorreggiDataOraFine = False
        lAlmenoUnTentativoEseguito = False
        lCommand = Nothing
        lReader = Nothing
        ' The intervention time starts at the opening date and is rolled forward as the coverage
        ' calendar is searched.
        lDataOraIntervento = DataApertura
        '
        lSql = ""
        lErrorFound = False
        '
        lConnection = New SqlClient.SqlConnection("context connection=true")
        ' Everything after Open runs inside this Try, so Finally closes the last reader and
        ' disposes the connection on any exit.
        Try
        lConnection.Open()
        '
        If SIDFornitore = GUID_NULLO Then
            ' Without a supplier the answer is the stored DataScadenzaAttività of the call row.
            lSql = "select DataScadenzaAttività"
        Else
            ' With a supplier the query returns the DATA_DUMMY literal instead of a stored column;
            ' the supplier path below computes its result from the contract tables.
            lSql = "select " & Funzioni_di_conversione.TimeToSQLString(DATA_DUMMY)
        End If
        lSql = lSql & " from StoricoChiamate"
        lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
        lSql = lSql & "   and SIDTipoChiamata = @SIDTipoChiamata"
        lSql = lSql & "   and AnnoRiferimento = @AnnoRiferimento"
        lSql = lSql & "   and NumeroChiamata = @NumeroChiamata"
        '
        lCommand = New SqlClient.SqlCommand(lSql, lConnection)
        lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        lCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        lCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        lCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        ' A failing command sets lErrorFound instead of throwing, which leads to a
        ' SqlDateTime.MinValue result further down.
        Try
            lReader = lCommand.ExecuteReader()
        Catch ex1 As Exception
            lErrorFound = True
        End Try
        '
        If Not lErrorFound Then
            '
            With lReader
                If .HasRows = True Then
                    .Read()
                    Try
                        ' A NULL or non-date value makes GetDateTime throw; the catch turns it
                        ' into SqlDateTime.MinValue, the same value used when no row exists.
                        lDataScadenzaIntervento = .GetDateTime(0)
                    Catch ex2 As Exception
                        lDataScadenzaIntervento = SqlTypes.SqlDateTime.MinValue
                    End Try
                Else
                    lDataScadenzaIntervento = SqlTypes.SqlDateTime.MinValue
                End If
                .Close()
            End With
            '
            If SIDFornitore = GUID_NULLO Then
                FNDateFixLimitNoSuspension = lDataScadenzaIntervento
            Else
                ' Count of weekly coverage rows. Zero means there is no restricted calendar, and
                ' the opening time is returned unchanged.
                lSql = "select count(*)"
                lSql = lSql & " from ContrattiTipiCoperturaPeriodi"
                lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                lSql = lSql & "   and SIDFornitore = @SIDFornitore"
                lSql = lSql & "   and SIDContratto = @SIDContratto"
                lSql = lSql & "   and SIDCopertura = @SIDCopertura"
                '
                lCommand = New SqlClient.SqlCommand(lSql, lConnection)
                lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                lCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                lCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                lCommand.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                Try
                    lReader = lCommand.ExecuteReader()
                Catch ex1 As Exception
                    lErrorFound = True
                End Try
                '
                If Not lErrorFound Then
                    With lReader
                        If .HasRows = True Then
                            .Read()
                            lNPeriodicoperturaNoSospensione = .GetInt32(0)
                        End If
                        .Close()
                    End With
                    '
                    If lNPeriodicoperturaNoSospensione > 0 Then
                        'se c'è un record di periodi di sospensione
                        lSql = "select count(*)"
                        ' Counts the call's suspension periods to size the array before loading
                        ' them.
                        lSql = lSql & " from StoricoChiamatePeriodiSospensione"
                        lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                        lSql = lSql & "   and SIDTipoChiamata = @SIDTipoChiamata"
                        lSql = lSql & "   and AnnoRiferimento = @AnnoRiferimento"
                        lSql = lSql & "   and NumeroChiamata = @NumeroChiamata"
                        '
                        lCommand = New SqlClient.SqlCommand(lSql, lConnection)
                        lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        lCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                        lCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        lCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                        Try
                            lReader = lCommand.ExecuteReader()
                        Catch ex1 As Exception
                            lErrorFound = True
                        End Try
                        '
                        If Not lErrorFound Then
                            '
                            With lReader
                                If .HasRows = True Then
                                    .Read()
                                    lNPeriodicoperturaSondiSospensione = .GetInt32(0)
                                End If
                                .Close()
                            End With
                            '
                            If lNPeriodicoperturaSondiSospensione > 0 Then

                                ' Zero-based array with one slot per counted row, filled in the
                                ' order of the following query.
                                ReDim lPeriodiSospensione(lNPeriodicoperturaSondiSospensione - 1)

                                lSql = "select DataSospensione, DataRiattivazione"
                                lSql = lSql & " from StoricoChiamatePeriodiSospensione"
                                lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                lSql = lSql & "   and SIDTipoChiamata = @SIDTipoChiamata"
                                lSql = lSql & "   and AnnoRiferimento = @AnnoRiferimento"
                                lSql = lSql & "   and NumeroChiamata = @NumeroChiamata"
                                ' Ordering by DataSospensione keeps the array chronological.
                                lSql = lSql & " order by DataSospensione"

                                ' Same key filter as the count query, so the number of rows read
                                ' matches the array length as long as the rows do not change in
                                ' between.
                                lCommand = New SqlClient.SqlCommand(lSql, lConnection)
                                lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                lCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                                lCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                                lCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                                Try
                                    lReader = lCommand.ExecuteReader()
                                Catch ex1 As Exception
                                    lErrorFound = True
                                End Try

                                With lReader
                                    ' Carica i periodi di sospensione da scartare.
                                    If .HasRows = True Then
                                        lIndice2 = 0
                                        While .Read()
                                            Try
                                                lDataInizioCopertura = .GetDateTime(0)
                                            Catch ex1 As Exception
                                                ' An unreadable start becomes the default DateTime,
                                                ' the earliest possible value.
                                                lDataInizioCopertura = Nothing
                                            End Try
                                            Try
                                                lDataFineCopertura = .GetDateTime(1)
                                            Catch ex1 As Exception
                                                ' An unreadable end, such as that of a suspension
                                                ' still open, is flagged, and the row end is set to
                                                ' DateTime.MaxValue.
                                                lDoveCoperturaCorreggiDataOraFine = True
                                                lDataFineCopertura = DateTime.MaxValue
                                            End Try

                                            ' The constant is never reassigned, so it is True
                                            ' here. A flagged row is therefore stored as a
                                            ' zero-length period at its own start instead of an
                                            ' open-ended one, and the flag is reset before the
                                            ' next row.
                                            If VALIDO_PRINCIPIO_SEQUENZA_RECORD Then
                                                If Not lDoveCoperturaCorreggiDataOraFine Then
                                                    lPeriodiSospensione(lIndice2) = New RecordPeriodoDiSospensione( _
                                                        lDataInizioCopertura, _
                                                        lDataFineCopertura _
                                                    )
                                                Else
                                                    lDoveCoperturaCorreggiDataOraFine = False
                                                    lPeriodiSospensione(lIndice2) = New RecordPeriodoDiSospensione( _
                                                        lDataInizioCopertura, _
                                                        lDataInizioCopertura _
                                                    )
                                                End If
                                            Else
                                                lPeriodiSospensione(lIndice2) = New RecordPeriodoDiSospensione( _
                                                    lDataInizioCopertura, _
                                                    lDataFineCopertura _
                                                )
                                            End If
                                            lIndice2 = lIndice2 + 1
                                        End While
                                        .Close()
                                    End If
                                End With
                            End If

                            'load contract details
                            If Not lDoveCoperturaCorreggiDataOraFine Then
                                ' Reached whenever the load loop left the flag cleared; the
                                ' priority row supplies the fix minutes for this contract.
                                lIDFornitore = GUID_NULLO
                                ' MinutiFix is read as Int16 and treated as minutes throughout: it
                                ' is added with DateInterval.Minute and compared with DateDiff
                                ' minute counts.
                                lSql = "select SIDOrganizzazione, MinutiFix"
                                ' Matched on organisation, supplier, contract and priority; only
                                ' the first row read is used.
                                lSql = lSql & " from ContrattiTipiPriorità"
                                lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                lSql = lSql & "   and SIDFornitore = @SIDFornitore"
                                lSql = lSql & "   and SIDContratto = @SIDContratto"
                                lSql = lSql & "   and SIDPriorità = @SIDPriorita"

                                lCommand = New SqlClient.SqlCommand(lSql, lConnection)
                                lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                lCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                lCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                lCommand.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                                Try
                                    lReader = lCommand.ExecuteReader()
                                Catch ex1 As Exception
                                    lErrorFound = True
                                End Try

                                If Not lErrorFound Then
                                    With lReader
                                        If .HasRows Then
                                            .Read()
                                            lIDFornitore = .GetGuid(0)
                                            lOreFix = .GetInt16(1)
                                        End If
                                        .Close()
                                    End With
                                    ' With zero minutes, whether stored as zero or because no
                                    ' priority row matched, the deadline is the unchanged
                                    ' intervention time, which still equals DataApertura.
                                    If lOreFix <> 0 Then
                                        'set the estimated due date for request completition
                                        'se la copertura contrattuale è diversa da '24H su 24H'
                                        lSql = "select count(*)"
                                        ' Second count of the same coverage rows, used to size
                                        ' lRecordPeriodiCopertura.
                                        lSql = lSql & " from ContrattiTipiCoperturaPeriodi"
                                        lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                        lSql = lSql & "   and SIDFornitore = @SIDFornitore"
                                        lSql = lSql & "   and SIDContratto = @SIDContratto"
                                        lSql = lSql & "   and SIDCopertura = @SIDCopertura"

                                        lCommand = New SqlClient.SqlCommand(lSql, lConnection)
                                        lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        lCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                        lCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                        lCommand.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                        Try
                                            lReader = lCommand.ExecuteReader()
                                        Catch ex1 As Exception
                                            lErrorFound = True
                                        End Try

                                        If Not lErrorFound Then
                                            With lReader
                                                ' count(*) always yields one row, so Read is not
                                                ' guarded by HasRows here.
                                                .Read()
                                                lNumeroRecord = .GetInt32(0)
                                                .Close()
                                            End With
                                            ' With zero rows this creates an empty array with
                                            ' upper bound -1, and the function later returns
                                            ' SqlDateTime.MinValue.
                                            ReDim lRecordPeriodiCopertura(lNumeroRecord - 1)

                                            lSql = "select GiornoDellaSettimana, OraInizio, OraFine"
                                            lSql = lSql & " from ContrattiTipiCoperturaPeriodi"
                                            lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                            lSql = lSql & "   and SIDFornitore = @SIDFornitore"
                                            lSql = lSql & "   and SIDContratto = @SIDContratto"
                                            lSql = lSql & "   and SIDCopertura = @SIDCopertura"
                                            ' Ordered by weekday, then start time, so the last
                                            ' index is the final window of the week, and reaching
                                            ' it triggers the wrap to the next week.
                                            lSql = lSql & " order by GiornoDellaSettimana, OraInizio"

                                            lCommand = New SqlClient.SqlCommand(lSql, lConnection)
                                            lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                            lCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                            lCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                            lCommand.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                            Try
                                                lReader = lCommand.ExecuteReader()
                                            Catch ex1 As Exception
                                                lErrorFound = True
                                            End Try

                                            If Not lErrorFound Then
                                                With lReader
                                                    If .HasRows Then
                                                        lIndex = 0
                                                        While .Read()
                                                            ' The day byte is later offset against Weekday with
                                                            ' Monday as day 1, so a row with day 1 lands on
                                                            ' Monday and day 7 on Sunday.
                                                            lRecordPeriodiCopertura(lIndex) = New RecordPeriodoDiCopertura( _
                                                                .GetByte(0), _
                                                                .GetDateTime(1), _
                                                                .GetDateTime(2) _
                                                            )
                                                            lIndex = lIndex + 1
                                                        End While
                                                    End If
                                                    .Close()

                                                End With


                                                lIndex = 0

                                                ' Continues only if at least one coverage row
                                                ' loaded; otherwise the result is
                                                ' SqlDateTime.MinValue.
                                                If lIndex <= lNumeroRecord - 1 Then

                                                    ' Loop state: nothing consumed yet, and the week
                                                    ' offset is zero.
                                                    lIsIntervalloPerPunto = False
                                                    lFornituraInCorso = False
                                                    lNWeek = 0
                                                    lAlmenoUnTentativoEseguito = True

                                                    ' If HaUnPeriodoDiCoperturaNelGiorno reports no
                                                    ' window on the opening day, the time is truncated
                                                    ' to midnight and moved to the next day. Consumption
                                                    ' then starts from the beginning of a later day, not
                                                    ' from the opening time of day.
                                                    If Not AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno(lRecordPeriodiCopertura, lDataOraIntervento) Then
                                                        lDataOraIntervento = New Date(lDataOraIntervento.Year, lDataOraIntervento.Month, lDataOraIntervento.Day, 0, 0, 0)
                                                        lDataOraIntervento = DateAdd(DateInterval.Day, 1.0, lDataOraIntervento)
                                                    End If

                                                    ' Whole days are then added until the helper reports
                                                    ' a window; the loop ends only when it does.
                                                    Do While Not AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno(lRecordPeriodiCopertura, lDataOraIntervento)
                                                        lDataOraIntervento = DateAdd(DateInterval.Day, 1.0, lDataOraIntervento)
                                                    Loop

                                                    ' lDataOraCorrente still holds the default DateTime
                                                    ' here and is advanced the same way. Every pass
                                                    ' below reassigns it from lDataOraIntervento; if
                                                    ' MinutiFix is negative the loop never runs and this
                                                    ' value is returned.
                                                    Do While Not AAA_Funzioni_Visual_Basic_Chiamate.HaUnPeriodoDiCoperturaNelGiorno(lRecordPeriodiCopertura, lDataOraCorrente)
                                                        lDataOraCorrente = DateAdd(DateInterval.Day, 1.0, lDataOraCorrente)
                                                    Loop

                                                    ' Each pass handles one coverage row in the week
                                                    ' that lies lNWeek weeks after lDataOraIntervento.
                                                    ' At the last index, every path either zeroes
                                                    ' lOreFix or sets lDoveCoperturaMancante, so the
                                                    ' loop ends only when lOreFix is no longer positive.
                                                    Do While (((lIndex <= lNumeroRecord - 1) Or Not lFornituraInCorso) And lOreFix > 0)

                                                        lFornituraInCorso = True

                                                        lGiornoInizio = lRecordPeriodiCopertura(lIndex).GiornoSettimana
                                                        lOraFinePeriodo = lRecordPeriodiCopertura(lIndex).OraFine
                                                        lOraInizioPeriodo = lRecordPeriodiCopertura(lIndex).OraInizio

                                                        ' Each pass anchors on lDataOraIntervento plus seven
                                                        ' days per lNWeek, then builds the row's window
                                                        ' inside the Monday-based week of that anchor.
                                                        If lIndex <= lNumeroRecord - 1 Then

                                                            ' calcolo l'ora di inizzio della copertura 

                                                            lDataOraCorrente = DateAdd(DateInterval.Day, lNWeek * 7, lDataOraIntervento)
                                                            lNWorkingDay = DatePart(DateInterval.WeekOfYear, lDataOraCorrente)

                                                            ' lOraFinePeriodo = DataFine*
                                                            If lOraFinePeriodo = DateAdd(DateInterval.Day, 1.0, CType(SqlTypes.SqlDateTime.MinValue, DateTime)) Then
                                                                ' An end time equal to one day after
                                                                ' SqlDateTime.MinValue marks a window that runs to
                                                                ' midnight, so its end is pushed one calendar day
                                                                ' later below.
                                                                lWorkingDayInizio = 1
                                                            Else
                                                                lWorkingDayInizio = 0
                                                            End If

                                                            '*** non cambia durante il ciclo
                                                            lOraInizio = DatePart(DateInterval.Hour, lOraInizioPeriodo)
                                                            ' The start keeps only the hour and minute of the
                                                            ' stored time, laid on the anchor's date, then
                                                            ' shifted by the row's weekday minus the anchor's
                                                            ' Monday-based weekday. Example: an anchor on
                                                            ' Wednesday (Weekday 3) and row day 5 give +2 days,
                                                            ' Friday. Row day 1 gives -2 days, the Monday of the
                                                            ' same week, which can fall before the anchor.
                                                            lMinutiFix = DatePart(DateInterval.Minute, lOraInizioPeriodo)

                                                            ' lOraInizioPeriodo= DataOraInizioPerioddo
                                                            ' L'ora va azzerata per procedere.
                                                            lOraInizioPeriodo = lDataOraCorrente.Date
                                                            lOraInizioPeriodo = DateAdd(DateInterval.Hour, lOraInizio, lOraInizioPeriodo)
                                                            lOraInizioPeriodo = DateAdd(DateInterval.Minute, lMinutiFix, lOraInizioPeriodo)

                                                            '*** tutto al limite del ciclo
                                                            lOraInizioPeriodo = DateAdd(DateInterval.Day, lGiornoInizio - Weekday(lDataOraCorrente, FirstDayOfWeek.Monday), lOraInizioPeriodo)


                                                            '*** non cambia durante il ciclo
                                                            lOraFine = DatePart(DateInterval.Hour, lOraFinePeriodo)
                                                            ' The end is built the same way from the stored end
                                                            ' time.
                                                            lMinutiFix = DatePart(DateInterval.Minute, lOraFinePeriodo)
                                                            ' lOraFinePeriodo = DataFinePeriodo
                                                            ' L'ora va azzerata per procedere.
                                                            lOraFinePeriodo = lDataOraCorrente.Date
                                                            lOraFinePeriodo = DateAdd(DateInterval.Hour, lOraFine, lOraFinePeriodo)
                                                            lOraFinePeriodo = DateAdd(DateInterval.Minute, lMinutiFix, lOraFinePeriodo)
                                                            lOraFinePeriodo = DateAdd(DateInterval.Day, lGiornoInizio - Weekday(lDataOraCorrente, FirstDayOfWeek.Monday), lOraFinePeriodo)
                                                            ' Adds the extra day for the midnight marker; for
                                                            ' example, a day 2 row running from 22:00 to
                                                            ' midnight ends at 00:00 on day 3.
                                                            lOraFinePeriodo = DateAdd(DateInterval.Day, lWorkingDayInizio, lOraFinePeriodo)

                                                            If lNPeriodicoperturaSondiSospensione > 0 Then

                                                                ' Each suspension that PeriodiSovrapposti reports as
                                                                ' overlapping the window is passed with the window
                                                                ' bounds to RicalcolaCopertura. The minute counts
                                                                ' below use the bounds as they stand after this
                                                                ' loop.
                                                                For lIndice = 0 To lNPeriodicoperturaSondiSospensione - 1
                                                                    'verifico eventuali intervalli di sospensione
                                                                    'se il periodo di fermo inizia e termina prima della fine del periodo di copertura
                                                                    'lo scarto (tempo fermo)

                                                                    If Funzioni_di_conversione.PeriodiSovrapposti( _
                                                                        lOraInizioPeriodo, _
                                                                        lOraFinePeriodo, _
                                                                        lPeriodiSospensione(lIndice).DataOraInizio, _
                                                                        lPeriodiSospensione(lIndice).DataOraFine _
                                                                    ) Then
                                                                        Funzioni_di_conversione.RicalcolaCopertura( _
                                                                            lOraInizioPeriodo, _
                                                                            lOraFinePeriodo, _
                                                                            lPeriodiSospensione(lIndice).DataOraInizio, _
                                                                            lPeriodiSospensione(lIndice).DataOraFine _
                                                                        )
                                                                    End If
                                                                Next
                                                            End If

                                                            'se l'intervento è chiuso prima del termine del periodo di copertura
                                                            'scarto il tempo della copertura che rimane non goduinta
                                                            ' lOraInizioPeriodo = DataInizioPeriodo
                                                            ' lOraFinePeriodo = DataFinePeriodo
                                                            If lIsIntervalloPerPunto Then
                                                                ' Once consumption has started, each later window
                                                                ' that WorkingDay accepts is used from its start.
                                                                ' Either its full length is subtracted, or the
                                                                ' deadline lands inside it; a rejected window is
                                                                ' skipped without consuming.
                                                                If Funzioni_di_conversione.WorkingDay( _
                                                                     SIDOrganizzazione, _
                                                                     SIDFornitore, _
                                                                     SIDContratto, _
                                                                     SIDCopertura, _
                                                                     lOraInizioPeriodo) = True Then
                                                                    ' DateDiff counts minute boundaries between the
                                                                    ' bounds, so a 09:00-18:00 window gives 540.
                                                                    lOreFixCopertura = DateDiff(DateInterval.Minute, lOraInizioPeriodo, lOraFinePeriodo)
                                                                    'se le ore che mancano per portare a termine la fornituta sono minori delle
                                                                    'ore di copertura del periodo allora esco con la data ora della richiesta
                                                                    ' lOreFix = OreFix
                                                                    If lOreFix > lOreFixCopertura Then
                                                                        lOreFix = lOreFix - lOreFixCopertura
                                                                    Else
                                                                        ' Example: 120 minutes left and a Thursday
                                                                        ' 09:00-18:00 window give Thursday 11:00, and the
                                                                        ' zero ends the loop.
                                                                        lDataOraCorrente = DateAdd(DateInterval.Minute, lOreFix, lOraInizioPeriodo)
                                                                        lOreFix = 0
                                                                    End If
                                                                End If
                                                            End If

                                                            ' Before consumption starts, the first window that
                                                            ' ends after the intervention time and passes
                                                            ' WorkingDay becomes the starting window. Windows
                                                            ' ending earlier in the week are skipped, and
                                                            ' reaching the last row without one moves to the
                                                            ' next week.
                                                            If lOraFinePeriodo > lDataOraIntervento And Not lIsIntervalloPerPunto Then
                                                                If Funzioni_di_conversione.WorkingDay( _
                                                                     SIDOrganizzazione, _
                                                                     SIDFornitore, _
                                                                     SIDContratto, _
                                                                     SIDCopertura, _
                                                                     lOraInizioPeriodo) = True Then
                                                                    ' Marks consumption as started, so later passes take
                                                                    ' the whole-window branch above instead of this one.
                                                                    lIsIntervalloPerPunto = True
                                                                    ' True only when lNWeek is above zero, because the
                                                                    ' anchor was the intervention plus whole weeks. The
                                                                    ' intervention is rebased to this window's start and
                                                                    ' the week counter reset, so later anchors count
                                                                    ' from the new base.
                                                                    If lDataOraIntervento < lDataOraCorrente Then
                                                                        lDataOraIntervento = lOraInizioPeriodo
                                                                        lDataOraCorrente = lDataOraIntervento
                                                                        lNWeek = 0
                                                                    End If
                                                                    ' An intervention before the window start moves to
                                                                    ' that start; one inside the window keeps its time,
                                                                    ' so only the rest of the window counts.
                                                                    If lDataOraIntervento < lOraInizioPeriodo Then
                                                                        lDataOraIntervento = lOraInizioPeriodo
                                                                        lDataOraCorrente = lDataOraIntervento
                                                                    End If
                                                                    ' Minutes from the current point to the window end.
                                                                    ' Example: intervention Wednesday 10:00, window
                                                                    ' Wednesday 09:00-18:00, 600 minutes owed. That
                                                                    ' gives 480 available and leaves 120 for the next
                                                                    ' window.
                                                                    lOreFixCopertura = DateDiff(DateInterval.Minute, lDataOraCorrente, lOraFinePeriodo)
                                                                    If lOreFix > lOreFixCopertura Then
                                                                        lOreFix = lOreFix - lOreFixCopertura
                                                                        ' When the week's last window is not enough, the
                                                                        ' loop is told to wrap to the next week.
                                                                        If lIndex = lNumeroRecord - 1 Then
                                                                            lDoveCoperturaMancante = True
                                                                        End If
                                                                    Else
                                                                        lDataOraCorrente = DateAdd(DateInterval.Minute, lOreFix, lDataOraCorrente)
                                                                        lOreFix = 0
                                                                    End If
                                                                ElseIf lIndex = lNumeroRecord - 1 Then
                                                                    lDoveCoperturaMancante = True
                                                                End If
                                                            ElseIf lIndex = lNumeroRecord - 1 Then
                                                                ' A last row that ends before the intervention or
                                                                ' fails WorkingDay also wraps, as does any last row
                                                                ' once consumption has started.
                                                                lDoveCoperturaMancante = True
                                                            End If
                                                        Else
                                                            If lOreFix > 0 Then
                                                                lDoveCoperturaMancante = True
                                                            End If
                                                        End If
                                                        ' Wrapping restarts at the first row one week
                                                        ' further on; otherwise the next row of the same
                                                        ' week is taken. Example: Friday 17:00 with 120
                                                        ' minutes and a Friday 09:00-18:00 window uses 60
                                                        ' and wraps; the following Monday 09:00 window then
                                                        ' ends it at Monday 10:00.
                                                        If lDoveCoperturaMancante Then
                                                            lIndex = 0
                                                            lNWeek = lNWeek + 1
                                                            lDoveCoperturaMancante = False
                                                        Else
                                                            lIndex = lIndex + 1
                                                        End If
                                                    Loop
                                                    ' The deadline is the point where the minutes ran
                                                    ' out.
                                                    FNDateFixLimitNoSuspension = lDataOraCorrente
                                                Else
                                                    ' No coverage rows loaded.
                                                    FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
                                                End If
                                            Else
                                                ' The coverage load query failed.
                                                FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
                                            End If
                                        Else
                                            ' The coverage count query failed.
                                            FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
                                        End If
                                    Else
                                        FNDateFixLimitNoSuspension = lDataOraIntervento
                                    End If
                                Else
                                    ' The priority query failed.
                                    FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
                                End If
                            Else
                                ' Reached only when the open-end flag survives the suspension load
                                ' loop.
                                FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MaxValue
                            End If
                        Else
                            ' The suspension count query failed.
                            FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
                        End If
                    Else
                        FNDateFixLimitNoSuspension = lDataOraIntervento
                    End If
                Else
                    ' The first coverage count query failed.
                    FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
                End If
            End If
        Else
            ' The call row query failed.
            FNDateFixLimitNoSuspension = SqlTypes.SqlDateTime.MinValue
        End If
        Finally
            ' The normal path may already have closed the reader; closing a closed SqlDataReader
            ' has no effect, so Finally calls Close without checking state.
            If lReader IsNot Nothing Then lReader.Close()
            ' Releases the context connection opened above.
            lConnection.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads the call row once and evaluates three sibling limit functions in T-SQL for it. If
    ''' DataChiusura cannot be read and either no support supplier is set or DataSospensione cannot
    ''' be read, it returns the first of the first two results later than now, else the third. Any
    ''' other row gets DATA_DUMMY; a failed query gets SqlDateTime.MinValue.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNDateNearestLimit( _
            ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, _
            ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, _
            ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16, _
            ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32, _
            ByVal SIDFornitore As System.Data.SqlTypes.SqlGuid, _
            ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, _
            ByVal SIDCopertura As System.Data.SqlTypes.SqlGuid, _
            ByVal SIDPriorità As System.Data.SqlTypes.SqlGuid, _
            ByVal DataApertura As System.Data.SqlTypes.SqlDateTime _
        ) As System.Data.SqlTypes.SqlDateTime
        '
        Dim lCommand As SqlClient.SqlCommand = Nothing
        Dim lConnection As SqlClient.SqlConnection
        Dim lDataScadenzaIntervento As SqlTypes.SqlDateTime
        Dim lDataScadenzaFINResponse As SqlTypes.SqlDateTime
        Dim lDataScadenzaFINProcessing As SqlTypes.SqlDateTime
        ' Filled from the DataSospensione column, or with DATA_DUMMY when that cannot be read.
        Dim lDataScadenzaFINFix As SqlTypes.SqlDateTime
        ' Starts as the current time, the reference for picking a future limit, and ends as the
        ' return value.
        Dim lDateValue As SqlTypes.SqlDateTime
        ' Column cursor that advances through the select list in order.
        Dim lOffSet As Integer
        Dim lDataChiusura As SqlTypes.SqlDateTime
        Dim lSIDFornitore As Guid
        Dim lSql As String
        Dim lErrorFound As Boolean
        Dim lErrorText As String
        Dim lReader As SqlClient.SqlDataReader = Nothing

        lSql = ""
        lErrorFound = False
        lErrorText = ""
        ' DateTime.Now converts implicitly to SqlDateTime and reflects the server's local clock.
        lDateValue = System.DateTime.Now

        lDataScadenzaIntervento = SqlTypes.SqlDateTime.MinValue
        lDataScadenzaFINResponse = SqlTypes.SqlDateTime.MinValue
        lDataScadenzaFINProcessing = SqlTypes.SqlDateTime.MinValue
        lDataScadenzaFINFix = SqlTypes.SqlDateTime.MinValue
        lDataChiusura = SqlTypes.SqlDateTime.MinValue

        lConnection = New SqlClient.SqlConnection("context connection=true")
        Try
        lConnection.Open()

        ' DataApertura is embedded as literal text through TimeToSQLString in each call. The key
        ' columns and SIDFornitoreSupporto come from the row itself, so the sibling functions run
        ' on the server for that row.
        lSql = "select dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, " & _
                Funzioni_di_conversione.TimeToSQLString(DataApertura) & "),"
        lSql = lSql & "  dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, " & _
                Funzioni_di_conversione.TimeToSQLString(DataApertura) & "),"
        lSql = lSql & "  dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, " & _
                Funzioni_di_conversione.TimeToSQLString(DataApertura) & "),"
        ' Columns 3 to 5 follow: supplier, DataSospensione and DataChiusura.
        lSql = lSql & "  SIDFornitoreSupporto, DataSospensione, DataChiusura"
        '
        lSql = lSql & " from StoricoChiamate"
        lSql = lSql & " where SIDOrganizzazione = @SIDOrganizzazione"
        lSql = lSql & "   and SIDTipoChiamata = @SIDTipoChiamata"
        lSql = lSql & "   and AnnoRiferimento = @AnnoRiferimento"
        lSql = lSql & "   and NumeroChiamata = @NumeroChiamata"

        lCommand = New SqlClient.SqlCommand(lSql, lConnection)
        lCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        lCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        lCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        lCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            lReader = lCommand.ExecuteReader()
        Catch ex1 As Exception
            lErrorFound = True
            lErrorText = ex1.Message
        End Try

        If Not lErrorFound Then
            With lReader
                ' With no matching row every date stays SqlDateTime.MinValue, and the supplier
                ' keeps the default empty Guid.
                If .HasRows = True Then
                    .Read()
                    lOffSet = 0
                    ' Variables are filled by position: columns 0, 1 and 2 hold the results of
                    ' FNDateResponseLimit, FNDateStartProcessingLimit and FNDateFixLimit, in that
                    ' order.
                    lDataScadenzaIntervento = .GetDateTime(lOffSet)
                    lOffSet = lOffSet + 1
                    lDataScadenzaFINResponse = .GetDateTime(lOffSet)
                    lOffSet = lOffSet + 1
                    lDataScadenzaFINProcessing = .GetDateTime(lOffSet)
                    lOffSet = lOffSet + 1
                    lSIDFornitore = .GetGuid(lOffSet)
                    lOffSet = lOffSet + 1
                    Try
                        ' A NULL DataSospensione makes GetDateTime throw; the catch stores
                        ' DATA_DUMMY, the value the decision below tests for.
                        lDataScadenzaFINFix = .GetDateTime(lOffSet)
                    Catch ex2 As Exception
                        lDataScadenzaFINFix = DATA_DUMMY
                    End Try

                    lOffSet = lOffSet + 1
                    Try
                        ' Likewise, a NULL DataChiusura becomes DATA_DUMMY.
                        lDataChiusura = .GetDateTime(lOffSet)
                    Catch ex2 As Exception
                        lDataChiusura = DATA_DUMMY
                    End Try
                End If
                .Close()
            End With

            ' Example: with now at 10:00, column 0 at 09:00 and column 1 at 12:00, column 0 is not
            ' later but column 1 is, so 12:00 is returned. If column 1 were also past, column 2
            ' would be returned whatever its value.
            If ((lSIDFornitore = GUID_NULLO) Or (lDataScadenzaFINFix = DATA_DUMMY)) And (lDataChiusura = DATA_DUMMY) Then
                If lDataScadenzaIntervento > lDateValue Then
                    lDateValue = lDataScadenzaIntervento
                Else
                    If lDataScadenzaFINResponse > lDateValue Then
                        lDateValue = lDataScadenzaFINResponse
                    Else
                        lDateValue = lDataScadenzaFINProcessing
                    End If
                End If
            Else
                ' Rows with a readable closing date, or with both a supplier and a readable
                ' DataSospensione, get DATA_DUMMY.
                lDateValue = DATA_DUMMY
            End If
        Else
            ' The call row query failed.
            lDateValue = SqlTypes.SqlDateTime.MinValue
        End If
        Finally
            ' Closes the reader if the normal path did not, and always disposes the connection.
            If lReader IsNot Nothing Then lReader.Close()
            lConnection.Dispose()
        End Try

        Return lDateValue

    End Function

#End Region

#End Region

End Class

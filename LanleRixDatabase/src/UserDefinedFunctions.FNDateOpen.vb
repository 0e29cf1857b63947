' Adjusts a ticket-opening time to fit a contract's coverage hours, as a SQL Server CLR scalar
' function that reads through the in-process context connection. It first checks whether the
' organization, supplier, contract and coverage have any coverage periods, then reads the
' priority's MinutiFix, and then loads every weekly period (day, start time, end time). A
' week-by-week walk finds the first working window that ends after the opening time, moves the
' opening time to that window's start if it is earlier, and keeps spending MinutiFix minutes over
' later windows until none remain. A failed query returns NoTime; no periods or a zero MinutiFix
' returns the input unchanged.
Imports Microsoft.SqlServer.Server
Imports System.Data.Sql
Imports System.Data.SqlTypes

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Read access is needed so the context connection can run the SELECT statements below inside a
    ''' scalar function.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNDateOpen(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFornitore As SqlGuid, ByVal SIDContratto As SqlGuid, ByVal SIDCopertura As SqlGuid, ByVal SIDPriorità As SqlGuid, ByVal DataApertura As SqlDateTime) As SqlDateTime

        ' verifica data di apertura in funzione dell'orario di copertura

        Dim NoTime As DateTime = CType(SqlDateTime.MinValue, DateTime)
        ' Working cursor for the walk: first the opening time shifted by whole weeks, then the
        ' moment where the remaining minutes are being spent.
        Dim NewTime As DateTime

        Dim errore As Boolean = False

        Dim pipe As SqlPipe = SqlContext.Pipe

        '
        ' Create the SqlConnection to the context database.
        ' This code is written based on the assumption that it
        ' will always be executed in-process (as it does in a trigger
        ' or user-defined function executing within the same
        ' temporal transaction). Because the transaction scope
        ' will span both the calling procedure and other routines
        ' it calls, calling referencing a named instance
        ' from within the routine could result in a distributed
        ' transaction enrollment. Therefore you'll note below
        ' that context is true instead.
        '

        Dim comando As SqlClient.SqlCommand = Nothing
        ' The context connection reuses the caller's session and transaction instead of opening a
        ' new network connection.
        Dim Connessione2 As New SqlClient.SqlConnection("context connection=true")
        Dim lettore As SqlClient.SqlDataReader = Nothing
        Dim Query As String = ""

        ' Set by any failed ExecuteReader; once True, every later step is skipped and NoTime is
        ' returned.
        Dim ErrType As Boolean = False

        Connessione2.Open()
        ' The Finally below runs on every exit, including the Exit Function inside the loop and
        ' any uncaught exception, so the reader is closed and the connection disposed.
        Try

        ' Stays 0 when the count query returns no row, which leads to the unchanged-date branch.
        Dim SavedNumber As Integer

        ' verifica se esiste un periodo di copertura

        Query = "select count(*)"
        Query = Query & " from ContrattiTipiCoperturaPeriodi"
        Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
        Query = Query & "   and SIDFornitore = @SIDFornitore"
        Query = Query & "   and SIDContratto = @SIDContratto"
        Query = Query & "   and SIDCopertura = @SIDCopertura"

        ' The four keys are always bound as parameters, and the same four keys identify the
        ' coverage periods in every later query.
        comando = New SqlClient.SqlCommand(Query, Connessione2)
        comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
        comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
        comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

        ' A query failure is swallowed here and recorded in ErrType rather than raised to SQL
        ' Server.
        Try
            lettore = comando.ExecuteReader
        Catch ex As Exception
            ErrType = True
        End Try

        If ErrType = False Then
            With lettore
                If .HasRows Then
                    .Read()
                    SavedNumber = .GetInt32(0)
                End If
                .Close()
            End With
            lettore = Nothing

            ' Zero periods means no coverage limit applies, so the opening time is returned as
            ' given.
            If SavedNumber > 0 Then

                ' ******************************************************
                ' Se ci sono periodi di copertura Legge parametri di priorità
                ' ******************************************************

                Dim SavedID As Guid
                Dim SavedMinutiFix As Double
                Dim Tempistica_Apertura_Partenza As DateTime
                Dim Tempistica_Apertura_Termine As DateTime
                Dim MaxPeriodi_Apertura As Integer
                Dim GiornoDellaSettimana_S As Integer
                Dim Settimana_S As Integer
                Dim NewInizio_S As DateTime
                Dim NewFine_S As DateTime

                SavedID = GUID_NULLO
                ' Stays 0 when no priority row matches, which skips the whole calculation.
                SavedMinutiFix = 0

                Query = "select SIDOrganizzazione, MinutiFix"
                Query = Query & " from ContrattiTipiPriorità"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                Query = Query & "   and SIDFornitore = @SIDFornitore"
                Query = Query & "   and SIDContratto = @SIDContratto"
                Query = Query & "   and SIDPriorità = @SIDPriorita"

                comando = New SqlClient.SqlCommand(Query, Connessione2)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                comando.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                Try
                    lettore = comando.ExecuteReader
                Catch ex As Exception
                    ErrType = True
                End Try

                If ErrType = False Then

                    With lettore
                        If .HasRows Then
                            .Read()
                            SavedID = .GetGuid(0)
                            ' MinutiFix is read as a 16-bit integer; a column of another type
                            ' throws here, outside the inner Try, and the exception leaves the
                            ' function after the Finally.
                            SavedMinutiFix = .GetInt16(1)
                        End If
                        .Close()
                    End With
                    lettore = Nothing

                    ' A zero or missing MinutiFix returns the opening time unchanged.
                    If SavedMinutiFix <> 0 Then

                        ' ******************************************************
                        ' Carica Periodi
                        ' ******************************************************

                        Query = "select count(*)"
                        Query = Query & " from ContrattiTipiCoperturaPeriodi"
                        Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                        Query = Query & "   and SIDFornitore = @SIDFornitore"
                        Query = Query & "   and SIDContratto = @SIDContratto"
                        Query = Query & "   and SIDCopertura = @SIDCopertura"

                        ' The periods are counted again to size the array that holds them.
                        comando = New SqlClient.SqlCommand(Query, Connessione2)
                        comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                        comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                        comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                        Try
                            lettore = comando.ExecuteReader
                        Catch ex As Exception
                            ErrType = True
                        End Try

                        If ErrType = False Then

                            With lettore
                                ' count(*) always yields exactly one row, so Read is called
                                ' without a HasRows check.
                                .Read()
                                MaxPeriodi_Apertura = .GetInt32(0)
                                .Close()
                            End With
                            lettore = Nothing

                            ' In Visual Basic the bound is the upper index, so the array has
                            ' MaxPeriodi_Apertura + 1 slots; only indices 0 to MaxPeriodi_Apertura
                            ' - 1 are filled and walked.
                            Dim CoperturaPeriodoS(MaxPeriodi_Apertura) As RecordPeriodoDiCopertura

                            ' There is no ORDER BY, so periods are stored and walked in the order
                            ' the server returns them.
                            Query = "select GiornoDellaSettimana, OraInizio, OraFine"
                            Query = Query & " from ContrattiTipiCoperturaPeriodi"
                            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                            Query = Query & "   and SIDFornitore = @SIDFornitore"
                            Query = Query & "   and SIDContratto = @SIDContratto"
                            Query = Query & "   and SIDCopertura = @SIDCopertura"

                            comando = New SqlClient.SqlCommand(Query, Connessione2)
                            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                            comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                            comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                            comando.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                            Try
                                lettore = comando.ExecuteReader
                            Catch ex As Exception
                                ErrType = True
                            End Try

                            Dim I As Integer = 0

                            If ErrType = False Then

                                With lettore
                                    If .HasRows Then
                                        Do While .Read = True
                                            ' Only the hour and minute of OraInizio and OraFine
                                            ' are used later; their date parts matter only for the
                                            ' end-of-day test on OraFine.
                                            CoperturaPeriodoS(I) = New RecordPeriodoDiCopertura(.GetByte(0), .GetDateTime(1), .GetDateTime(2))
                                            I = I + 1
                                        Loop
                                    End If
                                    .Close()
                                End With
                                lettore = Nothing

                                ' The body ends with Exit Function, so at most one pass runs; the
                                ' assignment after Next is reached only when the second count is
                                ' zero.
                                For I = 0 To MaxPeriodi_Apertura - 1

                                    ' ******************************************************
                                    ' Primo Slot S
                                    ' ******************************************************

                                    Dim bk_Passa1 As Boolean = False
                                    ' Starts False so the While condition admits the first pass;
                                    ' it is set True at once inside the loop.
                                    Dim bk_Passa2 As Boolean = False
                                    ' Set when the last period of a week has been handled without
                                    ' using up the minutes, so the walk restarts at period 0 one
                                    ' week later.
                                    Dim bk_NuovaSettimana As Boolean
                                    ' Number of whole weeks added to the original opening time to
                                    ' build the current week's windows.
                                    Dim Settimana As Integer = 0

                                    Dim MinutesPurpose As Double

                                    errore = True

                                    ' The loop runs until SavedMinutiFix reaches zero; each pass
                                    ' handles one period of the current week.
                                    While ((I <= MaxPeriodi_Apertura - 1) Or Not bk_Passa2) And SavedMinutiFix > 0

                                        bk_Passa2 = True

                                        GiornoDellaSettimana_S = CoperturaPeriodoS(I).GiornoSettimana
                                        Tempistica_Apertura_Partenza = CoperturaPeriodoS(I).OraInizio
                                        Tempistica_Apertura_Termine = CoperturaPeriodoS(I).OraFine

                                        If I <= MaxPeriodi_Apertura - 1 Then

                                            ' Rebuilt on every pass from the unchanged input, so
                                            ' within one week every period is placed relative to
                                            ' the same reference date.
                                            NewTime = DateAdd(DateInterval.Day, (Settimana * 7), DataApertura.Value)
                                            Settimana_S = DatePart(DateInterval.WeekOfYear, NewTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                            NewInizio_S = NoTime
                                            NewFine_S = NoTime

                                            Dim OneDay As Integer

                                            ' An end time equal to NoTime plus one day marks a
                                            ' window that runs to midnight; one day is added to
                                            ' the rebuilt end so that, for example, 08:00 to
                                            ' midnight spans 960 minutes.
                                            If Tempistica_Apertura_Termine = DateAdd(DateInterval.Day, 1, NoTime) Then
                                                OneDay = 1
                                            Else
                                                OneDay = 0
                                            End If

                                            ' Only hour and minute are kept; seconds in the stored
                                            ' times are dropped.
                                            Dim aHH_S As Integer = DatePart(DateInterval.Hour, Tempistica_Apertura_Partenza, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                            Dim aMM_S As Integer = DatePart(DateInterval.Minute, Tempistica_Apertura_Partenza, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                            Tempistica_Apertura_Partenza = NewTime.Date()
                                            Tempistica_Apertura_Partenza = DateAdd(DateInterval.Hour, aHH_S, Tempistica_Apertura_Partenza)
                                            Tempistica_Apertura_Partenza = DateAdd(DateInterval.Minute, aMM_S, Tempistica_Apertura_Partenza)
                                            ' Weekday with Monday first returns 1 to 7, so a
                                            ' stored day of 5 for a Wednesday reference (3) adds 2
                                            ' days and gives Friday of the same week, while a
                                            ' stored day of 1 subtracts 2 and gives Monday, which
                                            ' can fall before the reference.
                                            Tempistica_Apertura_Partenza = DateAdd(DateInterval.Day, GiornoDellaSettimana_S - Weekday(NewTime, FirstDayOfWeek.Monday), Tempistica_Apertura_Partenza)

                                            aHH_S = DatePart(DateInterval.Hour, Tempistica_Apertura_Termine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                            aMM_S = DatePart(DateInterval.Minute, Tempistica_Apertura_Termine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                            Tempistica_Apertura_Termine = NewTime.Date()
                                            Tempistica_Apertura_Termine = DateAdd(DateInterval.Hour, aHH_S, Tempistica_Apertura_Termine)
                                            Tempistica_Apertura_Termine = DateAdd(DateInterval.Minute, aMM_S, Tempistica_Apertura_Termine)
                                            Tempistica_Apertura_Termine = DateAdd(DateInterval.Day, GiornoDellaSettimana_S - Weekday(NewTime, FirstDayOfWeek.Monday), Tempistica_Apertura_Termine)

                                            Tempistica_Apertura_Termine = DateAdd(DateInterval.Day, OneDay, Tempistica_Apertura_Termine)

                                            ' After the first window is found, each later window
                                            ' whose start passes WorkingDay is spent in full. When
                                            ' the remainder fits inside a window, NewTime becomes
                                            ' that window's start plus the remainder and the
                                            ' counter drops to zero.
                                            If bk_Passa1 = True AndAlso WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, Tempistica_Apertura_Partenza) = True Then

                                                MinutesPurpose = DateDiff(DateInterval.Minute, Tempistica_Apertura_Partenza, Tempistica_Apertura_Termine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                                If SavedMinutiFix > MinutesPurpose Then
                                                    SavedMinutiFix = SavedMinutiFix - MinutesPurpose
                                                Else
                                                    NewTime = DateAdd(DateInterval.Minute, SavedMinutiFix, Tempistica_Apertura_Partenza)
                                                    SavedMinutiFix = 0
                                                End If

                                            End If

                                            ' Looks for the first window that ends after the
                                            ' opening time and starts on a day WorkingDay accepts;
                                            ' windows that ended earlier are skipped.
                                            If Tempistica_Apertura_Termine > DataApertura And bk_Passa1 = False Then
                                                If WorkingDay(SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, Tempistica_Apertura_Partenza) = True Then

                                                    bk_Passa1 = True

                                                    ' In later weeks NewTime is the opening time plus
                                                    ' whole weeks, so it is always later; the opening
                                                    ' time then jumps to the window start. In week 0
                                                    ' NewTime equals the opening time and only the next
                                                    ' test can move it.
                                                    If DataApertura < NewTime Then
                                                        DataApertura = Tempistica_Apertura_Partenza
                                                        NewTime = DataApertura
                                                    End If

                                                    ' An opening time before the window start is moved
                                                    ' to the start; one inside the window is kept, so
                                                    ' minutes are counted from it.
                                                    If DataApertura < Tempistica_Apertura_Partenza Then
                                                        DataApertura = Tempistica_Apertura_Partenza
                                                        NewTime = DataApertura
                                                    End If

                                                    ' Example: opening Tuesday 10:00 with an 08:00 to
                                                    ' 18:00 window gives 480 minutes left in that
                                                    ' window.
                                                    MinutesPurpose = DateDiff(DateInterval.Minute, NewTime, Tempistica_Apertura_Termine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                                    If SavedMinutiFix > MinutesPurpose Then
                                                        SavedMinutiFix = SavedMinutiFix - MinutesPurpose
                                                        ' A partly used last period of the week forces the
                                                        ' walk into the next week.
                                                        If I = MaxPeriodi_Apertura - 1 Then
                                                            bk_NuovaSettimana = True
                                                        End If
                                                    Else
                                                        NewTime = DateAdd(DateInterval.Minute, SavedMinutiFix, NewTime)
                                                        SavedMinutiFix = 0
                                                    End If

                                                Else
                                                    ' A non-working last period also forces the next
                                                    ' week, so the search for a first window continues.
                                                    If I = MaxPeriodi_Apertura - 1 Then
                                                        bk_NuovaSettimana = True
                                                    End If
                                                End If
                                            Else
                                                If I = MaxPeriodi_Apertura - 1 Then
                                                    bk_NuovaSettimana = True
                                                End If
                                            End If

                                        Else
                                            If SavedMinutiFix > 0 Then
                                                bk_NuovaSettimana = True
                                            End If
                                        End If

                                        ' Example: opening Saturday 20:00 with Monday to Friday
                                        ' 08:00 to 18:00 windows and 120 minutes. Week 0 has no
                                        ' window after Saturday, so week 1 starts at Monday. The
                                        ' opening time becomes Monday 08:00, and the 120 minutes
                                        ' fit before 18:00.
                                        If bk_NuovaSettimana = True Then
                                            I = 0
                                            Settimana = Settimana + 1
                                            bk_NuovaSettimana = False
                                        Else
                                            I = I + 1
                                        End If

                                    End While

                                    ' *********************************************************************
                                    ' FINE
                                    ' *********************************************************************

                                    FNDateOpen = DataApertura
                                    ' The value returned is the adjusted opening time (the start
                                    ' of the first usable window or the original time), not the
                                    ' NewTime reached by spending the minutes.
                                    Exit Function

                                Next

                                FNDateOpen = NoTime

                            Else
                                ' The period-list query failed.
                                FNDateOpen = NoTime
                            End If
                        Else
                            ' The second count query failed.
                            FNDateOpen = NoTime
                        End If

                    Else

                        FNDateOpen = DataApertura

                    End If

                Else
                    ' The priority query failed.
                    FNDateOpen = NoTime
                End If

            Else

                FNDateOpen = DataApertura

            End If

        Else
            ' The first count query failed.
            FNDateOpen = NoTime
        End If

        Finally
            ' The reader can still be open here when an exception escaped between ExecuteReader
            ' and Close.
            If lettore IsNot Nothing Then lettore.Close()
            Connessione2.Dispose()
        End Try

    End Function

End Class

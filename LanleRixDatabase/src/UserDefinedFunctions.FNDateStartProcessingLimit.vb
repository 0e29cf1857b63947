' Computes, as a SQL Server CLR scalar function reading through the caller's context connection,
' the deadline by which a service call must be taken in charge. When no supplier is given it
' returns the call's stored DataScadenzaAttività unchanged. Otherwise it loads the contract's
' weekly coverage windows, the call's suspension periods and the priority's MinutiStartProcessing
' budget, each query gating the next. It then walks the windows week by week from DataApertura,
' spending the minutes only inside working windows, and returns the instant where they run out. A
' failed query execution turns every later step into SqlDateTime.MinValue, and a still-open
' suspension yields SqlDateTime.MaxValue.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' DataAccess:=DataAccessKind.Read is what allows the SELECTs over the context connection. The
    ''' call is identified by SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and
    ''' NumeroChiamata, and the contract by SIDFornitore, SIDContratto and SIDCopertura. SIDPriorità
    ''' selects the minutes budget, and DataApertura is the instant the count starts from.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> Public Shared Function FNDateStartProcessingLimit(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, ByVal SIDFornitore As SqlGuid, ByVal SIDContratto As SqlGuid, ByVal SIDCopertura As SqlGuid, ByVal SIDPriorità As SqlGuid, ByVal DataApertura As SqlDateTime) As SqlDateTime


        ' Calcola la data effettiva di scadenza della fase legata al tempo massimo di gestione

        Dim RetVal As SqlDateTime = SqlDateTime.MinValue
        ' Candidate result. On each pass of the main loop it is rebuilt from DataInProcessazione
        ' plus the elapsed weeks, and once the minutes are used up it holds the deadline that is
        ' returned.
        Dim DataRitornata As Date
        ' Base instant of the walk. It starts as DataApertura, is pushed forward to the first day
        ' that has coverage, and is reset to the start of the window where counting begins; every
        ' weekly offset is measured from it.
        Dim DataInProcessazione As Date
        Dim DataSospensione As Date
        Dim DataRiattivazione As Date
        Dim DataLimite As SqlDateTime
        ' Minutes still to spend, loaded from MinutiStartProcessing and reduced window by window;
        ' when it reaches 0 the main loop stops.
        Dim TempoDiLavorazione As Double
        ' Minutes usable in the window being examined, always an integral count produced by
        ' DateDiff in minutes.
        Dim TempoDisponibile As Double

        Dim GiorniNelPeriodoDiCopertura As Integer
        Dim NumeroPeriodiDiSospensione As Integer
        ' Either 0 or 1: the number of days added to a window's end when its stored end time means
        ' midnight of the following day.
        Dim GiornoSuccessivo As Integer
        ' False only before the first pass of the main loop, so that pass is guaranteed to run.
        Dim GiornoNonVerificato As Boolean
        ' Set when a suspension row has no readable reactivation date. If it is still set after
        ' loading, no deadline is computed and SqlDateTime.MaxValue is returned.
        Dim ConvertitiPeriodiDiRiattivazione As Boolean = False
        Dim RiattivaDaIlGiornoSuccessivo As Boolean = False
        ' False until the first window that ends after the base instant and falls on a working
        ' day; it decides which of the two counting blocks handles a window.
        Dim CicloDiLavoroAvviato As Boolean
        Dim PeriodoDiSospensioneInCorsoDiElaborazione As Boolean = False
        ' Raised when the last window of the week has been handled without using up the minutes;
        ' it makes the loop wrap to the first window of the next week.
        Dim PeriodoDiCoperturaIncorsoDiValutazione As Boolean
        Dim Sql As String
        Dim PeriodiDiSospensione() As RecordPeriodoDiSospensione
        Dim PeriodiDiCopertura() As RecordPeriodoDiCopertura
        Dim IndiceSospensione As Integer
        Dim GiornoDellaSettimana As Integer
        Dim InizioLavorazione As Date
        Dim FineLavorazione As Date
        ' Used as the row index while loading arrays and, in the main loop, as the index of the
        ' current coverage window within the week.
        Dim NumeroSequenza As Integer
        Dim NumeroRecord As Integer
        Dim NumeroSettimana As Integer
        ' Number of whole weeks added to DataInProcessazione to place the current window. It is
        ' reset to 0 when the base is moved forward.
        Dim SettimaneTrascorse As Integer
        Dim Ore As Integer
        Dim Minuti As Integer
        Dim SIDOrganizzazionePriorità As Guid

        Dim SqlCmd As SqlCommand = Nothing
        Dim SqlConn As SqlConnection
        Dim TelComm As SqlDataReader = Nothing
        ' Set by any ExecuteReader that throws and never cleared, so each later If Not Errore
        ' falls through to its fallback value.
        Dim Errore As Boolean


        Sql = ""
        Errore = False

        ' The walk starts from the opening instant itself; it is only moved when the opening day
        ' has no coverage.
        DataInProcessazione = DataApertura

        ' The context connection runs inside the calling SQL session, so the reads see that
        ' session's data without a separate login. It must be opened before use and is closed in
        ' the Finally block.
        SqlConn = New SqlConnection("context connection=true")
        SqlConn.Open()
        ' This Try has only a Finally. Exceptions not caught locally, for example a NULL read
        ' through GetInt16 or GetByte, propagate to the SQL caller, but the connection is still
        ' closed.
        Try


        ' The selected column depends on the supplier. Without a supplier the stored deadline
        ' itself is read; with one, a constant date expression is selected instead.
        If SIDFornitore = GUID_NULLO Then
            Sql = "select DataScadenzaAttività"
        Else
            Sql = "select " + TimeToSQLString(DATA_DUMMY)
        End If
        Sql += " from StoricoChiamate"
        Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql += "   and SIDTipoChiamata = @SIDTipoChiamata"
        Sql += "   and AnnoRiferimento = @AnnoRiferimento"
        Sql += "   and NumeroChiamata = @NumeroChiamata"


        ' The call key is passed as parameters, not concatenated into the SQL text; the same
        ' four-parameter pattern is repeated for every query on the call.
        SqlCmd = New SqlCommand(Sql, SqlConn)
        SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        SqlCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        SqlCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        ' A failed execution is recorded in Errore instead of being thrown, so the function ends
        ' with SqlDateTime.MinValue rather than an error.
        Try
            TelComm = SqlCmd.ExecuteReader()
        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then

            With TelComm
                If .HasRows Then
                    .Read()
                    Try
                        ' A NULL column makes GetDateTime throw; that case and a missing row both
                        ' leave DataLimite at SqlDateTime.MinValue.
                        DataLimite = .GetDateTime(0)
                    Catch ex As Exception
                        DataLimite = SqlDateTime.MinValue
                    End Try
                Else
                    DataLimite = SqlDateTime.MinValue
                End If
                .Close()
            End With

            ' With no supplier, nothing is recalculated, and the stored deadline, or MinValue, is
            ' returned.
            If SIDFornitore = GUID_NULLO Then

                ' non cambia niente

                RetVal = DataLimite

            Else

                ' ne ricalcola la nuova data

                ' -------------------------------------------------------------------
                '    Calcolo numero periodi di copertura per il riferimento 
                '    selezionato
                ' -------------------------------------------------------------------

                Sql = "select count(*)"
                ' Checks that the contract has any coverage windows for this coverage type. With
                ' none, the opening date is returned as is.
                Sql += " from ContrattiTipiCoperturaPeriodi"
                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql += "   and SIDFornitore = @SIDFornitore"
                Sql += "   and SIDContratto = @SIDContratto"
                Sql += "   and SIDCopertura = @SIDCopertura"

                ' Each query creates a new SqlCommand on the same open connection, and the
                ' previous reader is closed first, so only one reader is active at a time.
                SqlCmd = New SqlCommand(Sql, SqlConn)
                SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SqlCmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                SqlCmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                SqlCmd.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                Try
                    TelComm = SqlCmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                End Try

                If Not Errore Then

                    With TelComm
                        If .HasRows Then
                            .Read()
                            ' count(*) always yields a single Int32 row. NumeroRecord keeps its
                            ' default 0 if no row is read.
                            NumeroRecord = .GetInt32(0)
                        End If
                        .Close()
                    End With

                    If NumeroRecord > 0 Then

                        ' --------------------------------------------------------------------
                        '    Caricamento periodi di sospensione della chiamata in uso
                        ' --------------------------------------------------------------------

                        ' Cerco quantri periodi di sospensione ha la chiamata

                        Sql = "select count(*)"
                        ' The number of suspension rows is counted first so that the array can be
                        ' sized exactly before the rows are loaded.
                        Sql += " from StoricoChiamatePeriodiSospensione"
                        Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                        Sql += "   and SIDTipoChiamata = @SIDTipoChiamata"
                        Sql += "   and AnnoRiferimento = @AnnoRiferimento"
                        Sql += "   and NumeroChiamata = @NumeroChiamata"

                        SqlCmd = New SqlCommand(Sql, SqlConn)
                        SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                        SqlCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        SqlCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

                        Try
                            TelComm = SqlCmd.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                        End Try

                        If Not Errore Then

                            With TelComm
                                If .HasRows Then
                                    .Read()
                                    NumeroPeriodiDiSospensione = .GetInt32(0)
                                End If
                                .Close()
                            End With

                            If NumeroPeriodiDiSospensione > 0 Then

                                ' The array holds exactly the counted rows; the load below fills
                                ' indexes 0 to count minus 1 in the same order.
                                ReDim PeriodiDiSospensione(NumeroPeriodiDiSospensione - 1)

                                Sql = "select DataSospensione, DataRiattivazione"
                                Sql += " from StoricoChiamatePeriodiSospensione"
                                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                                Sql += "   and SIDTipoChiamata = @SIDTipoChiamata"
                                Sql += "   and AnnoRiferimento = @AnnoRiferimento"
                                Sql += "   and NumeroChiamata = @NumeroChiamata"
                                ' Ordering by DataSospensione keeps the array chronological, and
                                ' that is the order in which suspensions are later matched against
                                ' each window.
                                Sql += " order by DataSospensione"

                                SqlCmd = New SqlCommand(Sql, SqlConn)
                                SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                                SqlCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                                SqlCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

                                Try
                                    TelComm = SqlCmd.ExecuteReader()
                                Catch ex As Exception
                                    Errore = True
                                End Try

                                If Not Errore Then
                                With TelComm
                                    If .HasRows Then
                                        NumeroSequenza = 0
                                        While .Read
                                            ' Carico periodo di sospensione
                                            Try
                                                ' A NULL suspension start becomes Date.MinValue, so
                                                ' that period reaches back to the earliest possible
                                                ' date.
                                                DataSospensione = .GetDateTime(0)
                                            Catch ex As Exception
                                                DataSospensione = Date.MinValue
                                            End Try
                                            Try
                                                ' A NULL reactivation date means the call is still
                                                ' suspended. The end is set to Date.MaxValue and the
                                                ' flag that forces a MaxValue result is raised.
                                                DataRiattivazione = .GetDateTime(1)
                                            Catch ex As Exception
                                                ' La chiamata è ancora sospesa

                                                ConvertitiPeriodiDiRiattivazione = True
                                                DataRiattivazione = Date.MaxValue
                                            End Try
                                            ' With PeriodoDiSospensioneInCorsoDiElaborazione at
                                            ' its initial False, each row is stored with the dates
                                            ' as read, including a Date.MaxValue end.
                                            ' ConvertitiPeriodiDiRiattivazione is not reset on
                                            ' this path, so it stays set for the remaining rows.
                                            If PeriodoDiSospensioneInCorsoDiElaborazione Then
                                                If Not ConvertitiPeriodiDiRiattivazione Then
                                                    PeriodiDiSospensione(NumeroSequenza) = _
                                                        New RecordPeriodoDiSospensione(DataSospensione, DataRiattivazione)
                                                Else
                                                    ConvertitiPeriodiDiRiattivazione = False
                                                    PeriodiDiSospensione(NumeroSequenza) = _
                                                        New RecordPeriodoDiSospensione(DataSospensione, DataSospensione)
                                                End If
                                            Else
                                                ' Il periodo di supesione è già stato elaborato
                                                ' in un cilo precedente dell'assegnazione della
                                                ' scadenza della fase dovuta al tempo massimo di lavorazione
                                                ' successivo all'ultima sosepnsione.
                                                ' La carica viene saltata dato che una successiva
                                                ' sospensione deve ancora iniziare senza che sia ancora
                                                ' cominciata l'elaborazione del nuovo ciclo di lavorazione
                                                PeriodiDiSospensione(NumeroSequenza) = _
                                                     New RecordPeriodoDiSospensione(DataSospensione, DataRiattivazione)
                                            End If
                                            ' The index advances once per row read; the order by
                                            ' and the earlier count keep it within the array.
                                            NumeroSequenza += 1
                                        End While
                                        .Close()
                                    End If
                                End With
                                End If

                            End If

                            ' -------------------------------------------------------------
                            '       Ricerca periodo di elaborazione
                            ' -------------------------------------------------------------

                            If Not ConvertitiPeriodiDiRiattivazione Then

                                ' Individua il periodo di tempo massimo per la lavorazione della fase 
                                'in esame

                                SIDOrganizzazionePriorità = GUID_NULLO

                                ' Reads the minutes allowed to take the call in charge for this
                                ' contract and priority. MinutiStartProcessing must be a smallint,
                                ' because it is read with GetInt16.
                                Sql = "select SIDOrganizzazione, MinutiStartProcessing"
                                Sql += " from ContrattiTipiPriorità"
                                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                                Sql += "   and SIDFornitore = @SIDFornitore"
                                Sql += "   and SIDContratto = @SIDContratto"
                                Sql += "   and SIDPriorità = @SIDPriorita"

                                SqlCmd = New SqlCommand(Sql, SqlConn)
                                SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                SqlCmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                SqlCmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                SqlCmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                                Try
                                    TelComm = SqlCmd.ExecuteReader()
                                Catch ex As Exception
                                    Errore = True
                                End Try


                                If Not Errore Then

                                    With TelComm
                                        If .HasRows Then
                                            .Read()
                                            SIDOrganizzazionePriorità = .GetGuid(0)
                                            ' The minutes are converted to Double so they can be
                                            ' reduced by DateDiff results and passed to DateAdd. A
                                            ' NULL value makes GetInt16 throw out of the function.
                                            TempoDiLavorazione = CType(.GetInt16(1), Double)
                                        End If
                                        .Close()
                                    End With

                                    ' If the budget is 0, or no priority row exists so the
                                    ' variable keeps its default 0, there is nothing to spend and
                                    ' the opening date is returned.
                                    If TempoDiLavorazione <> 0 Then

                                        ' Carico periodi di copertura

                                        Sql = "select count(*)"
                                        ' The coverage rows are counted again here to size
                                        ' PeriodiDiCopertura; the earlier count only decided
                                        ' whether to go on.
                                        Sql += " from ContrattiTipiCoperturaPeriodi"
                                        Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                                        Sql += "   and SIDFornitore = @SIDFornitore"
                                        Sql += "   and SIDContratto = @SIDContratto"
                                        Sql += "   and SIDCopertura = @SIDCopertura"

                                        SqlCmd = New SqlCommand(Sql, SqlConn)
                                        SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        SqlCmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                        SqlCmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                        SqlCmd.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                                        Try
                                            TelComm = SqlCmd.ExecuteReader()
                                        Catch ex As Exception
                                            Errore = True
                                        End Try

                                        If Not Errore Then

                                            With TelComm
                                                ' count(*) without grouping always returns exactly
                                                ' one row, so Read is called without checking
                                                ' HasRows.
                                                .Read()
                                                GiorniNelPeriodoDiCopertura = .GetInt32(0)
                                                .Close()
                                            End With

                                            ' A count of 0 gives an empty array; the range check
                                            ' below then fails and SqlDateTime.MinValue is
                                            ' returned.
                                            ReDim PeriodiDiCopertura(GiorniNelPeriodoDiCopertura - 1)


                                            Sql = "select GiornoDellaSettimana, OraInizio, OraFine"
                                            Sql += " from ContrattiTipiCoperturaPeriodi"
                                            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                                            Sql += "   and SIDFornitore = @SIDFornitore"
                                            Sql += "   and SIDContratto = @SIDContratto"
                                            Sql += "   and SIDCopertura = @SIDCopertura"
                                            ' Ordering by weekday and then start time means the
                                            ' window index walks one week in chronological order.
                                            ' The last index is the end of the week, where the
                                            ' loop wraps.
                                            Sql += " order by GiornoDellaSettimana, OraInizio"

                                            SqlCmd = New SqlCommand(Sql, SqlConn)
                                            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                            SqlCmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                            SqlCmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                            SqlCmd.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

                                            Try
                                                TelComm = SqlCmd.ExecuteReader()
                                            Catch ex As Exception
                                                Errore = True
                                            End Try

                                            If Not Errore Then

                                                With TelComm
                                                    If .HasRows Then
                                                        NumeroSequenza = 0
                                                        While .Read()
                                                            ' The weekday is read as a byte, so
                                                            ' GiornoDellaSettimana must be a tinyint. Start and
                                                            ' end are read as full datetimes, but only their
                                                            ' hour and minute are used later, apart from the
                                                            ' end-of-day check.
                                                            PeriodiDiCopertura(NumeroSequenza) = New RecordPeriodoDiCopertura(.GetByte(0), _
                                                                .GetDateTime(1), .GetDateTime(2))
                                                            NumeroSequenza += 1
                                                        End While
                                                    End If
                                                    .Close()
                                                End With


                                                ' ---------------------------------------------------------------------------
                                                '
                                                '    RICERCA DEL PERIODO DI TEMPO ENTRO CUI PRENDERE IN CARICO IL 
                                                '    TURNO DI LAVORAZIONE DELLA FASE
                                                '
                                                ' ---------------------------------------------------------------------------


                                                NumeroSequenza = 0
                                                ' Runs the calculation only when at least one
                                                ' coverage window was loaded.
                                                If NumeroSequenza <= (GiorniNelPeriodoDiCopertura - 1) Then
                                                    CicloDiLavoroAvviato = False
                                                    GiornoNonVerificato = False
                                                    SettimaneTrascorse = 0
                                                    RiattivaDaIlGiornoSuccessivo = True

                                                    ' If the opening day has no coverage, the walk
                                                    ' restarts at midnight of the next day. It does not
                                                    ' carry the opening time forward, so the first
                                                    ' covered day is taken from its start.
                                                    If Not HaUnPeriodoDiCoperturaNelGiorno(PeriodiDiCopertura, DataInProcessazione) Then

                                                        ' Trovare il giorno di inizio copertura dell'ultimo
                                                        ' ciclo di lavorazione o quello del periodo corrente 
                                                        ' se già calcolato

                                                        DataInProcessazione = _
                                                           New Date(DataInProcessazione.Year, _
                                                                    DataInProcessazione.Month, DataInProcessazione.Day, 0, 0, 0)

                                                        DataInProcessazione = DateAdd(DateInterval.Day, 1, DataInProcessazione)

                                                    End If

                                                    ' Advances one day at a time until
                                                    ' HaUnPeriodoDiCoperturaNelGiorno accepts the date,
                                                    ' so the base instant always lies on a day it
                                                    ' accepts.
                                                    While Not HaUnPeriodoDiCoperturaNelGiorno(PeriodiDiCopertura, DataInProcessazione)
                                                        DataInProcessazione = DateAdd(DateInterval.Day, 1, DataInProcessazione)
                                                    End While

                                                    ' Individuata eccezione della copertura

                                                    While Not HaUnPeriodoDiCoperturaNelGiorno(PeriodiDiCopertura, DataRitornata)
                                                        ' DataRitornata still holds the default Date value
                                                        ' here, so this walk starts from the earliest date;
                                                        ' the first pass of the loop below replaces it.
                                                        DataRitornata = DateAdd(DateInterval.Day, 1, DataRitornata)
                                                    End While

                                                    ' After the first pass sets GiornoNonVerificato, the
                                                    ' loop runs while the window index is in range and
                                                    ' minutes remain. Because the index wraps to 0 at
                                                    ' each week end, it keeps going week after week
                                                    ' until the minutes reach 0.
                                                    While ((NumeroSequenza <= (GiorniNelPeriodoDiCopertura - 1)) Or (Not GiornoNonVerificato)) And (TempoDiLavorazione > 0)


                                                        GiornoNonVerificato = True
                                                        ' The index is in range here: the check before the
                                                        ' loop covers the first pass, and the loop condition
                                                        ' covers every later pass.
                                                        GiornoDellaSettimana = PeriodiDiCopertura(NumeroSequenza).GiornoSettimana
                                                        InizioLavorazione = PeriodiDiCopertura(NumeroSequenza).OraInizio
                                                        FineLavorazione = PeriodiDiCopertura(NumeroSequenza).OraFine


                                                        If NumeroSequenza <= (GiorniNelPeriodoDiCopertura - 1) Then


                                                            ' Trovato ora e giorno coperti, identificazione
                                                            ' dell'inizio del servizio di copertura

                                                            DataRitornata = DateAdd(DateInterval.Day, SettimaneTrascorse * 7, DataInProcessazione)

                                                            NumeroSettimana = DatePart(DateInterval.WeekOfYear, DataRitornata, _
                                                                            Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                            Microsoft.VisualBasic.FirstWeekOfYear.Jan1)


                                                            ' An end equal to SqlDateTime.MinValue plus one day,
                                                            ' that is midnight of the following day in the
                                                            ' stored time base, marks a window that runs until
                                                            ' midnight. It adds one day to the end so the window
                                                            ' is not zero or negative in length.
                                                            If FineLavorazione = DateAdd(DateInterval.Day, 1, CType(SqlDateTime.MinValue, Date)) Then
                                                                GiornoSuccessivo = 1
                                                            Else
                                                                GiornoSuccessivo = 0
                                                            End If

                                                            ' Only the hour and minute of the stored start are
                                                            ' kept; its date part is replaced by the date of the
                                                            ' week being examined.
                                                            Ore = DatePart(DateInterval.Hour, InizioLavorazione, _
                                                                            Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                            Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
                                                            Minuti = DatePart(DateInterval.Minute, InizioLavorazione, _
                                                                            Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                            Microsoft.VisualBasic.FirstWeekOfYear.Jan1)

                                                            InizioLavorazione = DataRitornata.Date
                                                            InizioLavorazione = DateAdd(DateInterval.Hour, Ore, InizioLavorazione)
                                                            InizioLavorazione = DateAdd(DateInterval.Minute, Minuti, InizioLavorazione)
                                                            ' Weekday counted from Monday gives 1 for Monday
                                                            ' through 7 for Sunday, and the difference moves the
                                                            ' date to the window's weekday in the same week. For
                                                            ' example, a Wednesday (3) with a window on day 5 at
                                                            ' 08:00 gives Friday 08:00, while a window on day 1
                                                            ' gives the Monday before.
                                                            InizioLavorazione = DateAdd(DateInterval.Day, GiornoDellaSettimana - Weekday(DataRitornata, Microsoft.VisualBasic.FirstDayOfWeek.Monday), InizioLavorazione)

                                                            Ore = DatePart(DateInterval.Hour, FineLavorazione, _
                                                                            Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                            Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
                                                            Minuti = DatePart(DateInterval.Minute, FineLavorazione, _
                                                                            Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                            Microsoft.VisualBasic.FirstWeekOfYear.Jan1)

                                                            FineLavorazione = DataRitornata.Date
                                                            FineLavorazione = DateAdd(DateInterval.Hour, Ore, FineLavorazione)
                                                            FineLavorazione = DateAdd(DateInterval.Minute, Minuti, FineLavorazione)
                                                            FineLavorazione = DateAdd(DateInterval.Day, GiornoDellaSettimana - Weekday(DataRitornata, Microsoft.VisualBasic.FirstDayOfWeek.Monday), FineLavorazione)
                                                            ' For a window ending at midnight, the end moves to
                                                            ' 00:00 of the next day, for example Friday 22:00 to
                                                            ' Saturday 00:00.
                                                            FineLavorazione = DateAdd(DateInterval.Day, GiornoSuccessivo, FineLavorazione)

                                                            ' ---------------------------------------------------------------------------
                                                            '
                                                            '      Gestione delle sospensioni
                                                            '
                                                            ' ---------------------------------------------------------------------------

                                                            If NumeroPeriodiDiSospensione > 0 Then

                                                                ' Each suspension that PeriodiSovrapposti reports as
                                                                ' overlapping the window is handed, in chronological
                                                                ' order, to RicalcolaCopertura together with the
                                                                ' window bounds.
                                                                For IndiceSospensione = 0 To NumeroPeriodiDiSospensione - 1
                                                                    If PeriodiSovrapposti(InizioLavorazione, FineLavorazione, _
                                                                          PeriodiDiSospensione(IndiceSospensione).DataOraInizio, _
                                                                          PeriodiDiSospensione(IndiceSospensione).DataOraFine) Then

                                                                        RicalcolaCopertura(InizioLavorazione, FineLavorazione, _
                                                                        PeriodiDiSospensione(IndiceSospensione).DataOraInizio, _
                                                                        PeriodiDiSospensione(IndiceSospensione).DataOraFine)


                                                                    End If
                                                                Next
                                                            End If

                                                            ' Se si è verificato almeno un ciclo di lavoro

                                                            If CicloDiLavoroAvviato AndAlso _
                                                               WorkingDay(SIDOrganizzazione, SIDFornitore, _
                                                                          SIDContratto, SIDCopertura, _
                                                                          CType(InizioLavorazione, SqlDateTime)) = True Then


                                                                ' Conta il periodo di tempo ancora disponibile
                                                                ' per lavorashione prima della scadenza dei 
                                                                ' tempi di lavorazione e memorizzazione della data 
                                                                ' scadenza delle fasi.
                                                                '
                                                                ' Questa istruzione serve per gestire i casi in cui il tempo
                                                                ' di sospensione ecceda il giorno e non vi siano periodi di copertura
                                                                ' nei giorni successivi. In tal caso io esito dovrebbe sforare il giorno
                                                                ' in cui inizi la copertura

                                                                TempoDisponibile = _
                                                                           DateDiff(DateInterval.Minute, InizioLavorazione, _
                                                                                FineLavorazione, _
                                                                                Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                                Microsoft.VisualBasic.FirstWeekOfYear.Jan1)

                                                                ' For example, 120 minutes left against a 09:00 to
                                                                ' 18:00 window (540 minutes) gives a deadline of
                                                                ' 11:00 that day. With 600 minutes left, 60 remain
                                                                ' for the next window.
                                                                If TempoDiLavorazione > TempoDisponibile Then
                                                                    TempoDiLavorazione = TempoDiLavorazione - TempoDisponibile
                                                                Else
                                                                    ' TEMPO COMPLETATO
                                                                    DataRitornata = DateAdd(DateInterval.Minute, TempoDiLavorazione, InizioLavorazione)
                                                                    TempoDiLavorazione = 0
                                                                End If

                                                            End If

                                                            ' Calcolo della data di scadenza

                                                            If FineLavorazione > DataInProcessazione And Not CicloDiLavoroAvviato Then

                                                                If WorkingDay(SIDOrganizzazione, SIDFornitore, _
                                                                     SIDContratto, SIDCopertura, _
                                                                     CType(InizioLavorazione, SqlDateTime)) = True Then


                                                                    ' Caricamento della data limite 
                                                                    ' del servizio copertura meominzzando
                                                                    ' dalla data di inzio lavorazione

                                                                    CicloDiLavoroAvviato = True

                                                                    ' La data di limite del passato periodo di copertura
                                                                    ' deve eccedere l'attuale data di lavorazione cui
                                                                    ' controbilanciare il maggior tempo di lavorazione accordato

                                                                    If DataInProcessazione < DataRitornata Then
                                                                        DataInProcessazione = InizioLavorazione
                                                                        DataRitornata = DataInProcessazione
                                                                        SettimaneTrascorse = 0
                                                                    End If
                                                                    ' When the call opened before this window starts,
                                                                    ' work begins at the window start. When it opened
                                                                    ' inside the window, DataRitornata keeps the opening
                                                                    ' time.
                                                                    If DataInProcessazione < InizioLavorazione Then
                                                                        DataInProcessazione = InizioLavorazione
                                                                        DataRitornata = DataInProcessazione
                                                                    End If


                                                                    '----------------------------------------------------------------------
                                                                    '
                                                                    '    PERIODO DI TEMPO ENTRO CUI PRENDERE IN CARICO IL TURNO
                                                                    '    DI LAVORAZIONE DELLA FASE.
                                                                    '
                                                                    '    SE LA CHIAMATA FOSSE ENTRO QUESTO LIMITE DI TEMPO
                                                                    '    PER FORZA DI COSE SAREBBE SOTTO PERIODO DI COPERTURA
                                                                    '----------------------------------------------------------------------


                                                                    ' Conta il periodo di tempo ancora disponibile
                                                                    ' per lavorazione prima della scadenza dei 
                                                                    ' tempi di lavorazione e memorizzazione della data 
                                                                    ' scadenza delle fasi

                                                                    TempoDisponibile = _
                                                                            DateDiff(DateInterval.Minute, DataRitornata, _
                                                                              FineLavorazione, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                              Microsoft.VisualBasic.FirstWeekOfYear.Jan1)

                                                                    ' Example: opening Wednesday 10:00, window Wednesday
                                                                    ' 09:00 to 18:00 and 600 minutes give 480 available
                                                                    ' and 120 left, which the next window, Thursday
                                                                    ' 09:00, completes at 11:00.
                                                                    If TempoDiLavorazione > TempoDisponibile Then
                                                                        TempoDiLavorazione = TempoDiLavorazione - TempoDisponibile

                                                                        ' Controllare l'effettiva grandezza del 
                                                                        ' periodo di copertura con cui comparare il valore
                                                                        ' rimanente di lavorazione

                                                                        If NumeroSequenza = (GiorniNelPeriodoDiCopertura - 1) Then
                                                                            PeriodoDiCoperturaIncorsoDiValutazione = True
                                                                        End If

                                                                    Else
                                                                        ' TEMPO COMPLETATO PRIMA DELLA CHIUSURA
                                                                        ' DEL PERIODO DI COPERTURA IN CORSO DI CONTROLLO
                                                                        ' DI ASSEGNAZIONE DELLA SCADEnZA
                                                                        ' DOVUTA AD AVVENUTO CONSUMO DEL TEMPO MASSIMO
                                                                        ' DI LAVORAZIONE RICEVIBILE DALLA FASE

                                                                        DataRitornata = _
                                                                                 DateAdd(DateInterval.Minute, TempoDiLavorazione, DataRitornata)
                                                                        TempoDiLavorazione = 0
                                                                    End If

                                                                Else
                                                                    ' A window whose start WorkingDay rejects is
                                                                    ' skipped; if it is the week's last window, the walk
                                                                    ' moves on to the next week.
                                                                    If NumeroSequenza = (GiorniNelPeriodoDiCopertura - 1) Then
                                                                        PeriodoDiCoperturaIncorsoDiValutazione = True
                                                                    End If
                                                                End If

                                                            Else
                                                                ' Reached for windows that end before the base
                                                                ' instant and for every window after counting
                                                                ' started; only the week's last window triggers the
                                                                ' wrap.
                                                                If NumeroSequenza = (GiorniNelPeriodoDiCopertura - 1) Then
                                                                    PeriodoDiCoperturaIncorsoDiValutazione = True
                                                                End If
                                                            End If

                                                        Else
                                                            If TempoDiLavorazione > 0 Then
                                                                PeriodoDiCoperturaIncorsoDiValutazione = True
                                                            End If
                                                        End If

                                                        ' Wrapping restarts at the first window and adds one
                                                        ' week to the offset; otherwise the next window of
                                                        ' the same week is taken.
                                                        If PeriodoDiCoperturaIncorsoDiValutazione Then
                                                            NumeroSequenza = 0
                                                            SettimaneTrascorse = SettimaneTrascorse + 1


                                                            PeriodoDiCoperturaIncorsoDiValutazione = False

                                                        Else
                                                            NumeroSequenza = NumeroSequenza + 1
                                                        End If
                                                    End While

                                                    ' DataRitornata now holds the instant where the
                                                    ' minutes ran out.
                                                    RetVal = CType(DataRitornata, SqlDateTime)

                                                Else
                                                    ' No coverage windows were loaded, so no deadline
                                                    ' can be placed.
                                                    RetVal = SqlDateTime.MinValue
                                                End If

                                            Else
                                                RetVal = SqlDateTime.MinValue
                                            End If

                                        Else
                                            RetVal = SqlDateTime.MinValue
                                        End If

                                    Else
                                        ' With no minutes to spend, the deadline is the opening
                                        ' instant itself.
                                        RetVal = CType(DataInProcessazione, SqlDateTime)
                                    End If

                                Else
                                    RetVal = SqlDateTime.MinValue
                                End If

                            Else
                                ' A suspension without a reactivation date keeps the call
                                ' suspended, so the deadline is pushed to the largest SqlDateTime.
                                RetVal = SqlDateTime.MaxValue
                            End If

                        Else
                            RetVal = SqlDateTime.MinValue
                        End If

                    Else
                        ' The contract has no coverage windows, so the opening date is returned
                        ' without recalculation.
                        RetVal = CType(DataInProcessazione, SqlDateTime)
                    End If

                Else
                    RetVal = SqlDateTime.MinValue
                End If

            End If

        Else
            ' The first query failed to execute, so neither the stored deadline nor a
            ' recalculation is available.
            RetVal = SqlDateTime.MinValue
        End If

        Finally
            ' Runs on every exit, including exceptions thrown by the reads, so the context
            ' connection is always released.
            SqlConn.Close()
        End Try

        ' The single return point; every branch above has assigned RetVal before reaching it.
        Return RetVal

    End Function

End Class

' Fills the contracts grid from SQL Server without freezing the form: the data is read
' asynchronously while the UI keeps pumping messages. CaricaStringheSQLTabellaContratti builds the
' SELECT list from the visible columns, in the order they are shown.
' CaricaTabellaContrattiAsincrona then walks those same columns in the same order to read each
' record by position, so the two methods must always agree on which fields appear and in what
' order. The loading method first runs a count query to size the progress bar and then runs the
' data query. It turns each record into an OggettoContratto350 and hands it to
' AggiungiOModificaRigaTabellaContratti. A shared busy flag blocks a second load while one is
' running, and a shared close-request flag makes every waiting loop stop early.
Imports System
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.Struttura.ModuloInizio
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ImageControls.ImageControls
Imports LanleRix.Forms.GestoreFormVB
Imports LanleRix.Registry.RegistroWindows
Imports LanleRix.Struttura.FunzioniCondivise
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Text

Partial Public Class FormElencoContrattiEreditato350
    Inherits FormElencoContrattiEreditatoGenerico


    ''' <summary>
    ''' Rebuilds the count, select and order-by fragments from scratch, because each string is
    ''' assigned rather than appended at its first use. FROM, JOIN and WHERE are not added here; the
    ''' caller appends StringaFromSQL_internal, StringaJoinSQL_internal and StringaWhereSQL_internal
    ''' afterwards. The SELECT always starts with organisation SID, organisation description and
    ''' contract SID, which become reader ordinals 0, 1 and 2. After those come the optional fields,
    ''' whose order must match the reading loop in CaricaTabellaContrattiAsincrona field for field.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaContratti()

        Dim Indice As Integer
        ' These flags make sure a field group that is shared by two grid columns is added to the
        ' SELECT only once, whichever of its columns comes first.
        Dim SwPrimaDataCreazione As Boolean = True
        Dim SwPrimaDataModifica As Boolean = True
        Dim SwPrimoFornitore As Boolean = True

        ' With DISTINCT on, the count has to count distinct contract SIDs so that it matches the
        ' number of rows the DISTINCT select returns. A plain count(*) would include duplicates
        ' created by the joins.
        If (SwSelectWithDistinct_internal = True) Then
            StringaCountSQL_internal = "Select count(distinct Contratti.SIDContratto) as NumeroRecord"
            StringaQuerySQL_internal = "select distinct" _
                                   + " Contratti.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Contratti.SIDContratto"
        Else
            StringaCountSQL_internal = "Select count(*) as NumeroRecord"
            StringaQuerySQL_internal = "select" _
                                   + " Contratti.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Contratti.SIDContratto"
        End If

        ' Sorting is by organisation description only. Within one organisation, rows come back in
        ' whatever order the server chooses.
        StringaOrderSQL_internal = " order by" _
                                   + " Organizzazioni.DescrizioneOrganizzazione"


        ' Columns are visited in display order, not in enum order. Empty slots and hidden columns
        ' add nothing, so the list of fields depends on the current column layout. The reading
        ' loop filters columns exactly the same way.
        For Indice = TabellaContratti_internal.PRIMA_COLONNA To TabellaContratti_internal.ULTIMA_COLONNA
            If (Not (TabellaContratti_internal.ColonnaPerOrdine(Indice) Is Nothing)) Then
                If (TabellaContratti_internal.ColonnaPerOrdine(Indice).SwMostraColonna = True) Then
                    Select Case TabellaContratti_internal.ColonnaPerOrdine(Indice).IndiceColonna
                        ' The organisation description is already part of the fixed SELECT prefix,
                        ' so this case adds no field and the reader reads no extra ordinal for it.
                        Case IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE
                            ' già inserito
                        Case IndiceColonnaTabellaContratti.DESCRIZIONE_FORNITORE
                            ' Only the supplier SID is selected. The description shown in the grid
                            ' is not read from this query.
                            If (SwPrimoFornitore = True) Then
                                SwPrimoFornitore = False
                                StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                           + ", Contratti.SIDFornitore"
                            End If
                        ' Each of these single-field cases adds exactly one field, and the reader
                        ' advances exactly one ordinal for it. Adding or removing a case here
                        ' requires the same change in the reading loop.
                        Case IndiceColonnaTabellaContratti.DESCRIZIONE_CONTRATTO
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.DescrizioneContratto"
                        Case IndiceColonnaTabellaContratti.SW_DISABLED
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.SwDisabled"
                        Case IndiceColonnaTabellaContratti.TIPO_CONTRATTO
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.TipoContratto"
                        Case IndiceColonnaTabellaContratti.DATA_SCADENZA_CONTRATTO
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.DataScadenzaContratto"
                        Case IndiceColonnaTabellaContratti.NUMERO_TICKET_MAX
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.NumeroTicketMax"
                        Case IndiceColonnaTabellaContratti.NUMERO_TICKET_USATI
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.NumeroTicketUsati"
                        Case IndiceColonnaTabellaContratti.CONSENTI_SOSPENSIONE_TICKET
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiSospensioneChiamate"
                        Case IndiceColonnaTabellaContratti.CONSENTI_TICKET_DIPENDENTI
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiChiamateDipendenti"
                        Case IndiceColonnaTabellaContratti.CONSENTI_ANNULLAMENTO_TICKET
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiAnnullamentoChiamate"
                        Case IndiceColonnaTabellaContratti.MINUTI_PER_ANNULLAMENTO_TICKET
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.MinutiPerAnnullamentoChiamataUtente"
                        Case IndiceColonnaTabellaContratti.CONSENTI_RIAPERTURA_TICKET
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiRiaperturaChiamate"
                        Case IndiceColonnaTabellaContratti.MINUTI_PER_RIAPERTURA_TICKET
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.MinutiPerRiaperturaChiamataUtente"
                        Case IndiceColonnaTabellaContratti.CONSENTI_LAVORAZIONE_TICKET_MULTIPLA
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiLavorazioneChiamateMultipla"
                        Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiInserimentoManualeMinutiLavorati"
                        Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiInserimentoManualeMinutiLavoratiMinutiMax"
                        Case IndiceColonnaTabellaContratti.CONSENTI_VALUTAZIONE_TICKET
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.ConsentiValutazioneChiamate"
                        Case IndiceColonnaTabellaContratti.MINUTI_PER_VALUTAZIONE_TICKET
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.MinutiPerValutazioneChiamataUtente"
                        Case IndiceColonnaTabellaContratti.NOTE_CONTRATTO
                            StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                       + ", Contratti.NoteContratto"
                        ' The login and date columns for modification share one pair of fields:
                        ' DataModifica, then the login resolved by suser_sname. Example: if both
                        ' columns are visible, the first one reached adds two fields and the
                        ' second adds none, so the reader advances two ordinals only once.
                        Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaContratti.DATA_MODIFICA
                            If (SwPrimaDataModifica = True) Then
                                SwPrimaDataModifica = False
                                StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                           + ", Contratti.DataModifica"
                                StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                           + ", suser_sname(Contratti.SIDOperatoreModifica) as LoginOperatoreModifica"
                            End If
                        ' Works the same way as the modification pair: DataCreazione followed by
                        ' the creation login, added once for either or both visible columns.
                        Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_CREAZIONE, _
                             IndiceColonnaTabellaContratti.DATA_CREAZIONE
                            If (SwPrimaDataCreazione = True) Then
                                SwPrimaDataCreazione = False
                                StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                           + ", Contratti.DataCreazione"
                                StringaQuerySQL_internal = StringaQuerySQL_internal _
                                                           + ", suser_sname(Contratti.SIDOperatoreCreazione) as LoginOperatoreCreazione"
                            End If
                    End Select
                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Loads the whole grid in these steps: guard against re-entry, build the SQL, open the
    ''' connection, count the records, run the data query while polling, read and add each row, then
    ''' tidy up the title and progress bar. Each stage sets SwErrore and MessaggioErrore instead of
    ''' throwing, and the matching Else branch further down shows that message. If the close-request
    ''' flag is raised during any polling loop, the remaining reads are skipped.
    ''' </summary>
    Public Overrides Sub CaricaTabellaContrattiAsincrona()

        Dim SqlCnx As SqlClient.SqlConnection
        Dim SqlCmd As SqlClient.SqlCommand

        Dim SqlRd As SqlClient.SqlDataReader = Nothing

        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim RisultatoAsincrono As IAsyncResult

        ' Holds the record count from the first query. It becomes the progress bar's maximum and
        ' is also stored in ProgressBarMaximumSalvato_internal.
        Dim NumeroElementi As Long = 0
        Dim Cont As Long
        Dim PuntCont As Short
        Dim Timer As New Stopwatch
        Dim StringaTimer As String = ""

        Dim Indice As Integer

        ' These are reset for every record so that each shared field group is read once per row,
        ' in the same way CaricaStringheSQLTabellaContratti added it once to the SELECT.
        Dim SwPrimaDataCreazione As Boolean
        Dim SwPrimaDataModifica As Boolean
        Dim SwPrimoFornitore As Boolean
        Dim OggettoContratto350 As OggettoContratto350

        ' Application.DoEvents is called throughout this method, so user actions can run while a
        ' load is in progress. This flag turns a second request into a warning instead of a nested
        ' load.
        If (SwCaricamentoGrigliaDatiInEsecuzione_internal = False) Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' A new icon set is created and the grid is emptied, so a reload always starts with no
            ' rows.
            Icone_internal = New LanleRix.IconeHardware.Icone
            GrigliaDatiVB.Rows.Clear()

            ' The query strings must be rebuilt before the column headers are added and before
            ' FROM, JOIN and WHERE are appended. Rebuilding resets them, so appending twice cannot
            ' happen.
            CaricaStringheSQLTabellaContratti()
            AggiungiTestataTabellaContratti()

            ' The count string gets FROM, JOIN and WHERE but no ORDER BY. Only the data query is
            ' sorted.
            StringaCountSQL_internal += StringaFromSQL_internal + StringaJoinSQL_internal + StringaWhereSQL_internal
            StringaQuerySQL_internal += StringaFromSQL_internal + StringaJoinSQL_internal + StringaWhereSQL_internal + StringaOrderSQL_internal

            ' The connection string comes from LogiXSP_internal's StringaConnessioneAsincrona,
            ' built from the current server and database names.
            SqlCnx = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            ' A failed open is recorded instead of thrown. It is reported by the outermost Else
            ' branch.
            Try
                SqlCnx.Open()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If (SwErrore = False) Then
                ' acquisizione numero di record selezionati
                SqlCmd = New SqlClient.SqlCommand(StringaCountSQL_internal, SqlCnx)
                ' A CommandTimeout of 0 makes SqlCommand wait with no time limit, so a slow count
                ' never fails because of a timeout.
                SqlCmd.CommandTimeout = 0
                ' The count runs asynchronously while the loop keeps the UI responsive. This loop
                ' does not check the close-request flag, so it always waits for the count to
                ' finish.
                RisultatoAsincrono = SqlCmd.BeginExecuteReader
                Application.DoEvents()
                While RisultatoAsincrono.IsCompleted = False
                    Application.DoEvents()
                End While
                ' EndExecuteReader is where SQL errors from the count query surface, so it is
                ' wrapped in a try.
                Try
                    SqlRd = SqlCmd.EndExecuteReader(RisultatoAsincrono)
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If (SwErrore = False) Then
                    With SqlRd
                        ' A count query normally returns one row. The Else branch still sets the
                        ' maximum to zero so the progress bar never keeps a stale range.
                        If (.HasRows = True) Then
                            .Read()
                            ' The count is read as an Int32 from ordinal 0 and widened into the
                            ' Long variable.
                            NumeroElementi = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroElementi
                            ProgressBarMaximumSalvato_internal = NumeroElementi
                        Else
                            NumeroElementi = 0
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                            ProgressBarMaximumSalvato_internal = 0
                        End If
                        ' The count reader is closed before the same connection is reused for the
                        ' data query.
                        .Close()
                    End With

                    ' query lettura dati selezionati
                    SqlCmd = New SqlClient.SqlCommand(StringaQuerySQL_internal, SqlCnx)
                    SqlCmd.CommandTimeout = 0

                    ' Errors raised when starting the data query, such as a malformed dynamic
                    ' SELECT, are caught here and reported by the Else branch that follows.
                    Try
                        RisultatoAsincrono = SqlCmd.BeginExecuteReader
                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If (SwErrore = False) Then
                        Application.DoEvents()
                        ' The title changes to "loading" before the wait starts, so the user sees
                        ' that the query has been sent.
                        Me.Text = My.Resources.Resources.Elenco_contratti + " - " + My.Resources.Resources.Caricamento_in_corso

                        ' test per vedere se c'è qualche problema nell'ottenimento dei dati
                        Timer.Start()
                        ' Polls until the data query finishes or the form asks to close. On a
                        ' close request the loop ends at once and EndExecuteReader is never
                        ' called.
                        While RisultatoAsincrono.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                            ' The title is refreshed only when the elapsed milliseconds happen to
                            ' be an exact multiple of 500 at the moment of the check. For example,
                            ' 1000 ms triggers a refresh but 1001 ms does not, so updates can be
                            ' irregular.
                            If ((Timer.ElapsedMilliseconds Mod 500) = 0) Then
                                ' Pads to two digits by taking the last two characters: 5 becomes
                                ' "005" and then "05"; 12 becomes "0012" and then "12". The
                                ' minutes part is TimeSpan.Minutes, so it wraps back to 0 after
                                ' 59.
                                StringaTimer = Strings.Right("00" + CStr(Timer.Elapsed.Minutes), 2)
                                StringaTimer += ":" + Strings.Right("00" + CStr(Timer.Elapsed.Seconds), 2)
                                Me.Text = My.Resources.Resources.Elenco_contratti + " - " + My.Resources.Resources.Caricamento_in_corso + " (" + StringaTimer + ")"
                                Application.DoEvents()
                            End If
                        End While

                        ' Skips reading entirely when the form is closing, but still reaches
                        ' SqlCnx.Close further down.
                        If (SwRichiestaChiusuraForm_internal = False) Then

                            Try
                                SqlRd = SqlCmd.EndExecuteReader(RisultatoAsincrono)
                            Catch ex As Exception
                                SwErrore = True
                                MessaggioErrore = ex.Message
                            End Try

                            If (SwErrore = False) Then
                                ' The wait cursor covers the row-building phase. It is set back to
                                ' the default after the reader is closed.
                                Me.Cursor = Cursors.WaitCursor
                                With SqlRd

                                    If (.HasRows = True) Then
                                        Cont = 0

                                        ' The progress bar restarts at 0 and is shown only when
                                        ' there is at least one row to read.
                                        ProgressBarCaricamentoDati_internal.Value = Cont
                                        ProgressBarCaricamentoDati_internal.Visible = True

                                        Try
                                            ' Reading stops after the last record or as soon as a
                                            ' close is requested, even partway through the result
                                            ' set.
                                            While (.Read = True) And SwRichiestaChiusuraForm_internal = False

                                                ' Resetting the flags here lets each shared field
                                                ' group be read once for every record.
                                                SwPrimaDataCreazione = True
                                                SwPrimaDataModifica = True
                                                SwPrimoFornitore = True

                                                ' Messages are pumped on rows 0, 30, 60 and so on,
                                                ' which keeps the form responsive without paying for
                                                ' DoEvents on every row.
                                                If (Cont Mod 30 = 0) Then
                                                    Application.DoEvents()
                                                End If

                                                If (SwRichiestaChiusuraForm_internal = False) Then
                                                    ' The maximum is set again on every row from the
                                                    ' saved count, so the range stays at the counted
                                                    ' total during the load.
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If

                                                ' Ordinals 0 to 2 always hold the fixed prefix:
                                                ' organisation SID, organisation description and
                                                ' contract SID. Indice is left on 2, and every
                                                ' optional field below increments it before reading.
                                                Indice = 0
                                                OggettoContratto350.SIDOrganizzazione = .GetGuid(Indice)
                                                Indice += 1
                                                OggettoContratto350.DescrizioneOrganizzazione = .GetString(Indice).Trim
                                                Indice += 1
                                                OggettoContratto350.SIDContratto = .GetGuid(Indice)

                                                ' Mirrors the column loop in
                                                ' CaricaStringheSQLTabellaContratti: same bounds,
                                                ' same filters and same cases. Each field is
                                                ' therefore read at the ordinal where the SELECT
                                                ' placed it, and any difference between the two
                                                ' loops shifts every later read.
                                                For PuntCont = TabellaContratti_internal.PRIMA_COLONNA To TabellaContratti_internal.ULTIMA_COLONNA
                                                    If (Not (TabellaContratti_internal.ColonnaPerOrdine(PuntCont) Is Nothing)) Then
                                                        If (TabellaContratti_internal.ColonnaPerOrdine(PuntCont).SwMostraColonna = True) Then
                                                            Select Case TabellaContratti_internal.ColonnaPerOrdine(PuntCont).IndiceColonna
                                                                Case IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE
                                                                    ' già inserita
                                                                Case IndiceColonnaTabellaContratti.DESCRIZIONE_FORNITORE
                                                                    If (SwPrimoFornitore = True) Then
                                                                        SwPrimoFornitore = False
                                                                        Indice += 1
                                                                        OggettoContratto350.SIDFornitore = .GetGuid(Indice)
                                                                    End If
                                                                Case IndiceColonnaTabellaContratti.DESCRIZIONE_CONTRATTO
                                                                    Indice += 1
                                                                    OggettoContratto350.DescrizioneContratto = .GetString(Indice).Trim
                                                                Case IndiceColonnaTabellaContratti.SW_DISABLED
                                                                    Indice += 1
                                                                    OggettoContratto350.SwDisabled = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.TIPO_CONTRATTO
                                                                    Indice += 1
                                                                    ' TipoContratto is read as a single byte and cast to
                                                                    ' the TipoContrattoAssistenza enum.
                                                                    OggettoContratto350.TipoContratto = CType(.GetByte(Indice), TipoContrattoAssistenza)
                                                                Case IndiceColonnaTabellaContratti.DATA_SCADENZA_CONTRATTO
                                                                    Indice += 1
                                                                    OggettoContratto350.DataScadenzaContratto = .GetDateTime(Indice)
                                                                Case IndiceColonnaTabellaContratti.NUMERO_TICKET_MAX
                                                                    Indice += 1
                                                                    OggettoContratto350.NumeroTicketMax = .GetInt32(Indice)
                                                                Case IndiceColonnaTabellaContratti.NUMERO_TICKET_USATI
                                                                    Indice += 1
                                                                    OggettoContratto350.NumeroTicketUsati = .GetInt32(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_SOSPENSIONE_TICKET
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiSospensioneChiamate = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_TICKET_DIPENDENTI
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiChiamateDipendenti = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_ANNULLAMENTO_TICKET
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiAnnullamentoChiamate = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.MINUTI_PER_ANNULLAMENTO_TICKET
                                                                    Indice += 1
                                                                    ' These minute fields are read with GetInt16, so the
                                                                    ' database columns must be 16-bit integers or the
                                                                    ' read throws and ends the loop.
                                                                    OggettoContratto350.MinutiPerAnnullamentoChiamataUtente = .GetInt16(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_RIAPERTURA_TICKET
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiRiaperturaChiamata = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.MINUTI_PER_RIAPERTURA_TICKET
                                                                    Indice += 1
                                                                    OggettoContratto350.MinutiPerRiaperturaChiamataUtente = .GetInt16(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_LAVORAZIONE_TICKET_MULTIPLA
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiLavorazioneChiamateMultipla = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiInserimentoManualeMinutiLavorati = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiInserimentoManualeMinutiLavoratiMinutiMax = .GetInt16(Indice)
                                                                Case IndiceColonnaTabellaContratti.CONSENTI_VALUTAZIONE_TICKET
                                                                    Indice += 1
                                                                    OggettoContratto350.ConsentiValutazioneTicket = .GetBoolean(Indice)
                                                                Case IndiceColonnaTabellaContratti.MINUTI_PER_VALUTAZIONE_TICKET
                                                                    Indice += 1
                                                                    OggettoContratto350.MinutiPerValutazioneChiamataUtente = .GetInt16(Indice)
                                                                Case IndiceColonnaTabellaContratti.NOTE_CONTRATTO
                                                                    Indice += 1
                                                                    OggettoContratto350.NoteContratto = .GetString(Indice).Trim
                                                                Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_MODIFICA, _
                                                                     IndiceColonnaTabellaContratti.DATA_MODIFICA
                                                                    ' Reads two consecutive ordinals, date then login,
                                                                    ' only for the first modification column reached, to
                                                                    ' match the pair added by the SQL builder.
                                                                    If (SwPrimaDataModifica = True) Then
                                                                        SwPrimaDataModifica = False
                                                                        Indice += 1
                                                                        ' If the date cannot be read as a DateTime, for
                                                                        ' example because it is NULL, it is replaced by
                                                                        ' DATA_DUMMY instead of ending the load.
                                                                        Try
                                                                            OggettoContratto350.DataModifica = .GetDateTime(Indice)
                                                                        Catch ex As Exception
                                                                            OggettoContratto350.DataModifica = DATA_DUMMY
                                                                        End Try
                                                                        ' Indice is advanced before the try, so a failed
                                                                        ' read still leaves the index on the correct ordinal
                                                                        ' for the fields that follow.
                                                                        Indice += 1
                                                                        Try
                                                                            OggettoContratto350.LoginOperatoreModifica = .GetString(Indice).Trim
                                                                        Catch ex As Exception
                                                                            ' If the login cannot be read, it shows "---\---"
                                                                            ' when a real date exists and stays empty when the
                                                                            ' date was also missing. Example: date present and
                                                                            ' login NULL gives "---\---"; both NULL gives "".
                                                                            If (OggettoContratto350.DataModifica <> DATA_DUMMY) Then
                                                                                OggettoContratto350.LoginOperatoreModifica = "---\---"
                                                                            Else
                                                                                OggettoContratto350.LoginOperatoreModifica = ""
                                                                            End If
                                                                        End Try
                                                                    End If
                                                                Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_CREAZIONE, _
                                                                     IndiceColonnaTabellaContratti.DATA_CREAZIONE
                                                                    ' Creation works the same way as modification: two
                                                                    ' ordinals, date then login, read once for each
                                                                    ' record, with the same DATA_DUMMY and login
                                                                    ' fallbacks.
                                                                    If (SwPrimaDataCreazione = True) Then
                                                                        SwPrimaDataCreazione = False
                                                                        Indice += 1
                                                                        Try
                                                                            OggettoContratto350.DataCreazione = .GetDateTime(Indice)
                                                                        Catch ex As Exception
                                                                            OggettoContratto350.DataCreazione = DATA_DUMMY
                                                                        End Try
                                                                        Indice += 1
                                                                        Try
                                                                            OggettoContratto350.LoginOperatoreCreazione = .GetString(Indice).Trim
                                                                        Catch ex As Exception
                                                                            If (OggettoContratto350.DataCreazione <> DATA_DUMMY) Then
                                                                                OggettoContratto350.LoginOperatoreCreazione = "---\---"
                                                                            Else
                                                                                OggettoContratto350.LoginOperatoreCreazione = ""
                                                                            End If
                                                                        End Try
                                                                    End If
                                                            End Select
                                                        End If
                                                    End If
                                                Next

                                                ' Hands the filled object to the shared row routine,
                                                ' passing -1 as the first argument.
                                                AggiungiOModificaRigaTabellaContratti(-1, OggettoContratto350)

                                                ' Cont counts the rows added. It also feeds the
                                                ' progress bar and, at the end, the count shown in
                                                ' the window title.
                                                Cont += 1
                                                If (SwRichiestaChiusuraForm_internal = False) Then
                                                    ' ProgressBar.Value cannot go past Maximum, so the
                                                    ' update is skipped once more rows arrive than were
                                                    ' counted. Example: with a count of 100, row 101
                                                    ' leaves the bar and title unchanged.
                                                    If (Cont <= ProgressBarCaricamentoDati_internal.Maximum) Then
                                                        ProgressBarCaricamentoDati_internal.Value = Cont
                                                        StringaTimer = Strings.Right("00" + CStr(Timer.Elapsed.Minutes), 2)
                                                        StringaTimer += ":" + Strings.Right("00" + CStr(Timer.Elapsed.Seconds), 2)
                                                        Me.Text = My.Resources.Resources.Elenco_contratti + " - " + My.Resources.Resources.Caricamento_in_corso + " (" + StringaTimer + ")"
                                                    End If
                                                End If
                                            End While
                                        Catch ex As Exception
                                            ' Any read failure ends the row loop with one message.
                                            ' Rows added before the failure stay in the grid.
                                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                        End Try
                                    End If

                                    ' Errors while closing the reader are deliberately ignored, so
                                    ' the cursor and connection cleanup below still run.
                                    Try
                                        .Close()
                                    Catch ex As Exception

                                    End Try

                                End With
                                Me.Cursor = Cursors.Default

                            Else
                                ' Reached when EndExecuteReader for the data query failed.
                                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            End If
                        End If
                    Else
                        ' Reached when BeginExecuteReader for the data query failed.
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                Else
                    ' Reached when the count query failed.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                ' The connection is closed on every path that opened it, including a close request
                ' and the error branches.
                SqlCnx.Close()
                ' Final layout and title updates are skipped when the form is closing.
                If (SwRichiestaChiusuraForm_internal = False) Then
                    GrigliaDatiVB.AutoResizeColumns()
                    ' The title shows how many rows were actually loaded (Cont), which may differ
                    ' from the earlier count.
                    Me.Text = TitoloFinestra_internal + " (" + CStr(Cont) + " " + My.Resources.Resources.Elementi.ToLower + ")"
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                Timer.Stop()

                ' When the form was opened to show one specific contract, the result decides
                ' whether its card opens automatically or the form closes. The flag is then
                ' cleared so this happens only once.
                If (SwMostraSchedaAutomatica_internal = True) Then
                    ' Exactly one row means the contract was found. This relies on that single row
                    ' being selected so that SelectedRows(0) exists.
                    If (GrigliaDatiVB.Rows.Count = 1) Then
                        Application.DoEvents()
                        Dim PuntatoreOggettoContratto As PuntatoreOggettoContratto
                        ' The row's Tag carries the organisation and contract SIDs that
                        ' MostraOggettoContratto needs.
                        PuntatoreOggettoContratto = GrigliaDatiVB.SelectedRows(0).Tag
                        MostraOggettoContratto(PuntatoreOggettoContratto.SIDOrganizzazione, _
                                               PuntatoreOggettoContratto.SIDContratto)
                    Else
                        ' With zero rows, or more than one, the form closes and then reports that
                        ' the contract does not exist.
                        Me.Close()
                        MsgBox(My.Resources.Resources.Il_contratto_specificato_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                    End If
                    ' Clearing the flag means a later reload only fills the grid and no longer
                    ' opens a card or closes the form.
                    SwMostraSchedaAutomatica_internal = False
                End If

            Else
                ' Reached when the connection could not be opened. No query was attempted.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If

            ' Released on every path inside the guard, so the next load request is accepted.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            ' Shown when a load is already in progress; the running load carries on unchanged.
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

    End Sub


End Class

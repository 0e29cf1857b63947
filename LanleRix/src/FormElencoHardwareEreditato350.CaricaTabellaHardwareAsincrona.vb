' Fills the hardware grid from SQL Server. A count query first sizes the progress bar. The full
' selection then runs asynchronously while the UI thread keeps pumping messages, and each record
' is decoded into an oOggettoHardware350 and added as a grid row. The SQL text is built from
' clause strings filled by CaricaStringheSQLTabellaHardware, and LeggiRigaTabellaHardware reuses
' those clauses and the same decoder with a single-record filter to refresh one row. The form
' state it shares is the running flag SwCaricamentoGrigliaDatiInEsecuzione_internal, the close
' request SwRichiestaChiusuraForm_internal (checked by the main wait loop and the read loop) and
' the auto-show flag SwMostraSchedaAutomatica_internal.
Imports System.Data.SqlClient
Imports LanleRix.LanleRixModuloComune


Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

#Region "Oggetti e variabili private e procedure collegate"

    '******************************************
    'Stored procedure che gestisce le query SQL
    '******************************************

    '*************************************************
    'Oggetto che gestisce le icone tabella hardware
    '*************************************************

    '******************************************************
    'Titolo della finestra (viene usato nella formattazione
    'dello stesso con informazioni aggiuntive)
    '******************************************************

    '********************************************************
    'Stringa istruzione SQL che contiene le clausole (senza
    'le informazioni aggiuntive su merge e filtri) che andranno
    'a formare la istruzione SQL che conta i record selezionati
    '********************************************************

    '********************************************************
    'Stringa istruzione SQL che contiene le clausole (senza
    'le informazioni aggiuntive  su merge e filtri) che andranno
    'a formare la istruzione SQL con i record selezionati
    '********************************************************

    '****************************************************************
    'Stringa contenente la parte FROM della istruzione SQL
    '*****************************************************************

    '****************************************************************
    'Stringa contenente la parte JOIN dello statement SQL di selezione
    '*****************************************************************

    '****************************************************************
    'Stringa contenente la parte WHERE dello statement SQL di selezione
    '****************************************************************

    '****************************************************************
    'Stringa contenente la parte di ordinamento dello statement SQL di selezione
    '****************************************************************

    '*****************************************************************
    'Progress bar in cui sono visualizzate le barre di progressione
    '*************************************************************

    '*****************************************************************
    'Maximum della progress bar durante il caricamento dati
    '*************************************************************

    '*********************************************************
    'Se a true permette di interromper le operazioni di ricerca
    '*********************************************************

#End Region


#Region "Procedure e funzioni private che gestiscono"


#End Region
    ' -----------------------------------
    ' Caricamento asincrono della griglia
    ' con gli oggetti hardware
    ' -----------------------------------
    Public Overrides Sub CaricaTabellaHardwareAsincrona()
        ' The connection and command are reused for both the count query and the selection. The
        ' connection is opened once and closed only after both readers are done.
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim ResultAsync As IAsyncResult
        Dim SwErrore As Boolean
        ' Every failure point stores its message here and sets SwErrore, so one message box at the
        ' matching Else branch reports whichever step failed first.
        Dim MessaggioErroreCaricamento As String = ""

        ' RecordDaLeggere comes from the count query and RecordLetti counts rows actually added.
        ' They can differ if the table changes between the two queries.
        Dim RecordDaLeggere As Int64 = 0
        Dim RecordLetti As Int64
        Dim CronoCaricamento As New Stopwatch
        Dim DescrittoreOre As String
        Dim OggettoHardware As oOggettoHardware350

        ' Application.DoEvents is called throughout the load, so a second request to load can
        ' arrive while one is still running. This flag rejects it. It is cleared again only at the
        ' end of the method, and not on this early exit, because the running load still owns it.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
        End If

        ' A fresh icon set is created for every load, before any row is added.
        Icone_internal = New LanleRix.IconeHardware.Icone()

        ' Rows are cleared before the headers are rebuilt, so a reload never mixes old rows with a
        ' new column layout.
        GrigliaDatiVB.Rows.Clear()

        'Crea le stringhe SQL che andranno a definire la selezione degli oggetti hardware
        CaricaStringheSQLTabellaHardware()

        'Crea le intestazioni della tabella
        AggiungiTestataTabellaHardware()

        'Contruisce le istruzioni SQL con tutti gli inserimenti
        'delle informazioni addizionali
        StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
        ' The count string gets FROM, JOIN and WHERE but no ORDER BY, which a count does not need.
        ' Only the row query gets the ordering. Both are appended to the base clauses that
        ' CaricaStringheSQLTabellaHardware has just set.
        StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal

        '*********************************
        'Classe di connessione asincrona
        'Apertura connessione principale
        '*********************************
        myConnection = New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

        ' A failed Open only sets SwErrore. The message is shown by the outermost Else near the
        ' end, and nothing else is attempted.
        Try
            myConnection.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErroreCaricamento = ex.Message
        End Try

        If Not SwErrore Then
            ' The count query runs first on its own so the progress bar maximum is known before
            ' any row arrives.
            myCommand = New SqlCommand(StringaCountSQL_internal, myConnection)
            ' In ADO.NET a CommandTimeout of 0 means the command waits without limit, so a slow
            ' count never times out.
            myCommand.CommandTimeout = 0 'time out disabilitato
            ' BeginExecuteReader returns at once. The loop below keeps the window responsive by
            ' pumping messages until the server has answered.
            ResultAsync = myCommand.BeginExecuteReader
            Application.DoEvents()
            ' Unlike the wait for the main query, this loop does not check
            ' SwRichiestaChiusuraForm_internal. A close request made now is acted on only after
            ' the count has returned.
            While ResultAsync.IsCompleted = False
                Application.DoEvents()
            End While

            Try
                ' EndExecuteReader is where a server-side error in the count query surfaces as an
                ' exception.
                myReader = myCommand.EndExecuteReader(ResultAsync)
            Catch ex As Exception
                SwErrore = True
                MessaggioErroreCaricamento = ex.Message
            End Try

            If Not SwErrore Then

                With myReader
                    If .HasRows Then
                        .Read()
                        ' The count is read as an Int32 from the first column and widened into the
                        ' Int64 variable. The same number is then written to the progress bar
                        ' Maximum, which is an Integer.
                        RecordDaLeggere = .GetInt32(0)
                        Me.ProgressBarCaricamentoDati_internal.Maximum = RecordDaLeggere
                        ' This copy of the maximum lets the read loop put the bar's Maximum back
                        ' on every record.
                        ProgressBarMaximumSalvato_internal = RecordDaLeggere
                    Else
                        ' With no result row the bar maximum is 0. Later progress updates are then
                        ' skipped by the RecordLetti <= Maximum check.
                        RecordDaLeggere = 0
                        Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        ProgressBarMaximumSalvato_internal = 0
                    End If

                    ' The count reader must be closed before the next command runs on the same
                    ' connection, because a SqlConnection without multiple active result sets
                    ' allows only one open reader.
                    .Close()

                End With

                '****************************
                'Primo Ottiene il count
                'Ottiene l'offset dei join
                '****************************

                'Istruzioni per la SELECT
                myCommand = New SqlCommand(StringaQuerySQL_internal, myConnection)
                ' The row selection also runs without a time limit, so large queries are stopped
                ' only by the close request checked in the wait loop.
                myCommand.CommandTimeout = 0 'time out disabilitato

                ' Unlike the count query, this Begin call is wrapped, so an error raised while
                ' starting the selection is reported through the shared message.
                Try
                    'Effettua la query
                    ResultAsync = myCommand.BeginExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErroreCaricamento = ex.Message
                End Try

                If Not SwErrore Then

                    Application.DoEvents()
                    ' The title shows a loading state, without a timer, until the wait loop's
                    ' first update.
                    Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso

                    ' The stopwatch keeps running through both the wait and the read phases, so
                    ' the elapsed time shown in the title covers the whole load.
                    CronoCaricamento.Start()

                    ' The loop ends when the query completes or when the form has asked to close.
                    ' The title refresh and DoEvents run only on iterations where the elapsed
                    ' milliseconds are an exact multiple of 500 (0, 500, 1000, ...), so messages,
                    ' including a close request, are processed only on those iterations.
                    While ResultAsync.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                        If CronoCaricamento.ElapsedMilliseconds Mod 500 = 0 Then
                            ' The time is built as mm:ss by left-padding with "00" and keeping two
                            ' characters. For example, Minutes 3 and Seconds 7 give "03:07".
                            ' Elapsed.Minutes is only the minutes component (0–59), so after one
                            ' hour and two minutes the title shows "02:..".
                            DescrittoreOre = Strings.Right("00" & CronoCaricamento.Elapsed.Minutes, 2)
                            DescrittoreOre = DescrittoreOre & ":" & Strings.Right("00" & CronoCaricamento.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & DescrittoreOre & ")"

                            Application.DoEvents()
                        End If
                    End While

                    ' When closing was requested the pending reader is never ended. Control goes
                    ' straight to closing the connection, and the grid and title are left as they
                    ' are.
                    If SwRichiestaChiusuraForm_internal = False Then
                        'See non è stato richiesto un interruzione delle interrogazioni

                        Try
                            ' Errors in the main selection, such as bad SQL built from the clause
                            ' strings, surface here and end up in the message box of the matching
                            ' Else branch.
                            myReader = myCommand.EndExecuteReader(ResultAsync)
                        Catch ex As Exception
                            SwErrore = True
                            MessaggioErroreCaricamento = ex.Message
                        End Try

                        If Not SwErrore Then

                            'Passa a modalità iclessidra
                            Me.Cursor = Cursors.WaitCursor

                            With myReader

                                ' An empty result skips the progress bar entirely. The reader is
                                ' still closed below and the title then reports 0 items.
                                If .HasRows Then

                                    ' The bar starts at 0 and becomes visible only for a non-empty
                                    ' result. It is hidden again after the load unless the form is
                                    ' closing.
                                    RecordLetti = 0
                                    ProgressBarCaricamentoDati_internal.Value = RecordLetti
                                    ProgressBarCaricamentoDati_internal.Visible = True

                                    ' Any exception while decoding or adding a row stops the
                                    ' reading here. Rows already added stay in the grid and the
                                    ' count in the title reflects them.
                                    Try
                                        ' Each record first checks the close request, so a close
                                        ' stops the read within one record.
                                        While .Read = True And SwRichiestaChiusuraForm_internal = False


                                            '****************************
                                            'Secondo Carica gli elementi
                                            '****************************

                                            If (RecordLetti Mod 30) = 0 Then
                                                ' Messages are pumped every 30 records, after
                                                ' records 0, 30, 60 and so on. This keeps the UI
                                                ' responsive and lets a close request reach
                                                ' SwRichiestaChiusuraForm_internal without the cost
                                                ' of DoEvents on every row.
                                                Application.DoEvents()
                                            End If

                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' Maximum is written again from the saved count on
                                                ' every record before the bar value is advanced
                                                ' below.
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If

                                            ' LeggiRecordHardware fills OggettoHardware through
                                            ' ByRef from the current record. The same variable is
                                            ' reused for every record.
                                            LeggiRecordHardware(myReader, OggettoHardware)

                                            ' A row index of -1 is passed here, while
                                            ' LeggiRigaTabellaHardware passes an existing row
                                            ' index to rewrite that row.
                                            AggiungiOModificaRigaTabellaHardware(-1, OggettoHardware)

                                            RecordLetti += 1

                                            '**************************
                                            'Aggiornamento Progress Bar
                                            '***************************
                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' Setting a ProgressBar Value above Maximum throws,
                                                ' so rows beyond the counted total are skipped. For
                                                ' example, with a count of 100 and 102 rows read,
                                                ' records 101 and 102 leave the bar at 100 and the
                                                ' title unchanged.
                                                If RecordLetti <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                    ProgressBarCaricamentoDati_internal.Value = RecordLetti

                                                    ' The title timer is refreshed on every record here,
                                                    ' unlike the 500 ms sampling used while waiting for
                                                    ' the query.
                                                    DescrittoreOre = Strings.Right("00" & CronoCaricamento.Elapsed.Minutes, 2)
                                                    DescrittoreOre = DescrittoreOre & ":" & Strings.Right("00" & CronoCaricamento.Elapsed.Seconds, 2)

                                                    Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & DescrittoreOre & ")"
                                                End If
                                            End If

                                        End While

                                    Catch ex As Exception
                                        ' The error is shown right away, inside the read loop's
                                        ' handler, rather than through MessaggioErroreCaricamento,
                                        ' so the steps after the loop still run.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                End If

                                ' Errors while closing the reader are ignored so that the cursor
                                ' reset and connection close below always run.
                                Try
                                    .Close()
                                Catch ex As Exception

                                End Try

                            End With 'myReader


                            'Passa a modalità normale
                            Me.Cursor = Cursors.Default

                        Else
                            ' The EndExecuteReader of the main selection failed. The connection is
                            ' still closed after this branch.
                            MsgBox(MessaggioErroreCaricamento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If

                Else
                    ' Starting the main selection failed. The count reader was already closed
                    ' above.
                    MsgBox(MessaggioErroreCaricamento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else
                ' The count query failed in EndExecuteReader. No row query was attempted.
                MsgBox(MessaggioErroreCaricamento, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' This close is reached on every path once the connection opened, including after a
            ' close request.
            myConnection.Close()

            ' The form's controls are updated only when the form is not closing.
            If SwRichiestaChiusuraForm_internal = False Then
                GrigliaDatiVB.AutoResizeColumns()
                ' The title becomes the saved window title followed by the number of rows actually
                ' read, not the count from the first query.
                Me.Text = TitoloFinestra_internal & " (" & RecordLetti & " " & My.Resources.Elementi.ToLower & ")"
                ProgressBarCaricamentoDati_internal.Visible = False
            End If

            CronoCaricamento.Stop()

            ' In auto-show mode the caller expects exactly one hardware object. One row opens its
            ' card directly, while zero or several rows close the form and warn that the object
            ' does not exist.
            If SwMostraSchedaAutomatica_internal Then

                If GrigliaDatiVB.Rows.Count = 1 Then

                    Application.DoEvents()
                    ' This relies on the grid having selected its only row. The row's Tag is
                    ' expected to hold the PuntatoreOggettoHardware with the organization and
                    ' hardware identifiers.
                    Dim Riga As DataGridViewRow = GrigliaDatiVB.SelectedRows(0)
                    Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware = CType(Riga.Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
                    MostraOggettoHardware(PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

                Else
                    ' The form is closed before the warning is shown, so the message box appears
                    ' without the list behind it.
                    Me.Close()

                    MsgBox(My.Resources.L_oggetto_hardware_specificato_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If

                ' The flag is cleared so that a later reload of this form lists normally instead
                ' of repeating the auto-show.
                SwMostraSchedaAutomatica_internal = False

            End If

        Else
            ' The connection could not be opened. Nothing was loaded and the grid stays cleared
            ' with the new headers.
            MsgBox(MessaggioErroreCaricamento, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Clearing the flag here allows the next load request. It is reached on every path except
        ' the early rejection.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False

    End Sub  'CaricaTabellaHardwareAsincrona

    ' One record of the hardware query into OggettoHardware: the columns are read in the order
    ' CaricaStringheSQLTabellaHardware wrote them (used by the full load and by LeggiRigaTabellaHardware)
    Private Sub LeggiRecordHardware(ByVal Lettore As SqlDataReader, ByRef OggettoHardware As oOggettoHardware350)
        ' PosizioneColonna always holds the index of the last column consumed. Every case
        ' increments it before reading, so the next column is read at PosizioneColonna + 1.
        Dim PosizioneColonna As Integer
        ' One flag per group of columns that share identifier columns. Each group's identifiers
        ' are read only at the first visible column of that group, however many of its columns are
        ' shown.
        Dim SwProcessaIntestazione, SwProcessaModifica, SwProcessaLocazione, SwProcessaTipizzazione As Boolean
        Dim SwProcessaCentroCosto, SwProcessaSupporto, SwProcessaProprietaFlag As Boolean

        'Reset processamento record
        SwProcessaIntestazione = True
        ' All flags start True for each record, because the same groups reappear in every row.
        SwProcessaModifica = True
        SwProcessaLocazione = True
        SwProcessaTipizzazione = True
        SwProcessaCentroCosto = True
        SwProcessaSupporto = True
        SwProcessaProprietaFlag = True

        With Lettore
            'Reset puntatore in colonna
            PosizioneColonna = 0

            '*********************
            'Popolamento bufferDS
            '*********************

            '******************************
            'SIDOrganizzazione
            '******************************
            OggettoHardware.SIDOrganizzazione = .GetGuid(PosizioneColonna)
            ' Columns 0–2 are always present: organization identifier, organization name and
            ' hardware identifier, whatever the visible layout.
            PosizioneColonna += 1

            '*******************************
            'NomeOrganizzazione
            '*******************************
            OggettoHardware.DescrizioneOrganizzazione = .GetString(PosizioneColonna).Trim
            ' The organization name is trimmed, like every string read here.
            PosizioneColonna += 1

            '*******************************
            'SIDHardware
            '*******************************
            OggettoHardware.SIDHardware = .GetGuid(PosizioneColonna)

            ' The loop goes through the columns in display order. Only columns that exist and are
            ' visible consume result positions. For example, with Site, Hardware type and RAM
            ' visible, SIDPostazione is at 3, the type/producer/model identifiers at 4–6 and RAM
            ' at 7.
            For ColonnaCorrente As Int16 = TabellaHardware_internal.PRIMA_COLONNA To TabellaHardware_internal.ULTIMA_COLONNA
                ' A column slot that is Nothing or hidden contributes nothing to the result set
                ' and must not move PosizioneColonna.
                If TabellaHardware_internal.ColonnaPerOrdine(ColonnaCorrente) IsNot Nothing AndAlso TabellaHardware_internal.ColonnaPerOrdine(ColonnaCorrente).SwMostraColonna Then
                    Select Case TabellaHardware_internal.ColonnaPerOrdine(ColonnaCorrente).IndiceColonna
                        ' The organization column adds no position because its values were already
                        ' read from columns 0 and 1.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' Any of the six location columns maps to the single location identifier
                        ' SIDPostazione.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_SITO,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE
                            ' The flag makes a second visible location column, such as Room after
                            ' Site, add no position.
                            If SwProcessaLocazione Then
                                SwProcessaLocazione = False
                                PosizioneColonna += 1
                                OggettoHardware.SIDPostazione = .GetGuid(PosizioneColonna)
                            End If
                        ' The type, producer, model and part-number columns share three identifier
                        ' columns, read in the order type, producer, model.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE,
                            IndiceColonnaTabellaHardware.PART_NUMBER
                            If SwProcessaTipizzazione Then
                                SwProcessaTipizzazione = False
                                PosizioneColonna += 1
                                OggettoHardware.SIDTipoHardware = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDProduttoreHardware = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDModelloHardware = .GetGuid(PosizioneColonna)
                            End If
                        ' The three cost-centre levels are read as three consecutive identifiers
                        ' the first time any of them is visible.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                            If SwProcessaCentroCosto Then
                                SwProcessaCentroCosto = False
                                PosizioneColonna += 1
                                OggettoHardware.SIDCentroCosto = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDCentroSubCosto = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDCentroSubSubCosto = .GetGuid(PosizioneColonna)
                            End If
                        ' The support group reads four identifiers in the order supplier,
                        ' contract, priority, coverage. This order is fixed by the result columns,
                        ' not by the order of the cases.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA,
                            IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                            If SwProcessaSupporto Then
                                SwProcessaSupporto = False
                                PosizioneColonna += 1
                                OggettoHardware.SIDFornitoreSupporto = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDContratto = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDPriorità = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDCopertura = .GetGuid(PosizioneColonna)
                            End If
                        ' The purchase supplier is on its own and takes one column with no guard
                        ' flag.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                            PosizioneColonna += 1
                            OggettoHardware.SIDFornitoreAcquisto = .GetGuid(PosizioneColonna)
                        ' The support-group columns share three identifiers, read as level-1 type,
                        ' level-2 type, then group. The guard flag for this group is
                        ' SwProcessaProprietaFlag.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO,
                             IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO,
                             IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                            If SwProcessaProprietaFlag Then
                                SwProcessaProprietaFlag = False
                                PosizioneColonna += 1
                                OggettoHardware.SIDTipoGruppoSupporto1 = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDTipoGruppoSupporto2 = .GetGuid(PosizioneColonna)
                                PosizioneColonna += 1
                                OggettoHardware.SIDGruppoSupporto = .GetGuid(PosizioneColonna)
                            End If
                        ' The following cases are single columns: each takes exactly one position.
                        ' The typed getters of SqlDataReader do not convert types, so each SQL
                        ' column must have exactly the matching type.
                        Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                            PosizioneColonna += 1
                            OggettoHardware.NumeroBolla = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DATA_BOLLA
                            PosizioneColonna += 1
                            OggettoHardware.DataBolla = .GetDateTime(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                            PosizioneColonna += 1
                            OggettoHardware.DataDecorrenzaGaranzia = .GetDateTime(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                            PosizioneColonna += 1
                            ' GetByte needs a tinyint column, so the warranty duration is limited
                            ' to 0–255 months.
                            OggettoHardware.DurataGaranziaMesi = .GetByte(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                            PosizioneColonna += 1
                            OggettoHardware.DataScadenzaGaranzia = .GetDateTime(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                            PosizioneColonna += 1
                            OggettoHardware.DescrizioneHardware = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                            PosizioneColonna += 1
                            OggettoHardware.DataUltimoAggiornamentoAutomatico = .GetDateTime(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                            PosizioneColonna += 1
                            OggettoHardware.AttivaAggiornamentoAutomatico = .GetBoolean(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                            PosizioneColonna += 1
                            OggettoHardware.AttivaAssistenzaHardware = .GetBoolean(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                            PosizioneColonna += 1
                            OggettoHardware.NomeNetBIOS = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                            PosizioneColonna += 1
                            OggettoHardware.DataUltimaLogin = .GetDateTime(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                            PosizioneColonna += 1
                            OggettoHardware.LoginUtente = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.NOME_UTENTE
                            PosizioneColonna += 1
                            OggettoHardware.NomeUtente = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                            PosizioneColonna += 1
                            OggettoHardware.DominioWorkgroup = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                            PosizioneColonna += 1
                            OggettoHardware.NomeSistemaOperativo = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                            PosizioneColonna += 1
                            OggettoHardware.VersioneSistemaOperativo = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                            PosizioneColonna += 1
                            OggettoHardware.ServicePackSistemaOperativo = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                            PosizioneColonna += 1
                            OggettoHardware.LinguaSistemaOperativo = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.RAM
                            PosizioneColonna += 1
                            ' GetInt64 needs a bigint column.
                            OggettoHardware.RAM = .GetInt64(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.TIPO_CPU
                            PosizioneColonna += 1
                            OggettoHardware.TipoCPU = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.NUMERO_CPU
                            PosizioneColonna += 1
                            ' GetInt16 needs a smallint column. The same applies to the CPU speed,
                            ' core count and virtual CPU count.
                            OggettoHardware.NumeroCPU = .GetInt16(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                            PosizioneColonna += 1
                            OggettoHardware.VelocitàCPU = .GetInt16(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.MATRICOLA
                            PosizioneColonna += 1
                            OggettoHardware.Matricola = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                            PosizioneColonna += 1
                            OggettoHardware.SerialNumber = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                            PosizioneColonna += 1
                            OggettoHardware.VersioneBIOS = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DATA_BIOS
                            PosizioneColonna += 1
                            OggettoHardware.DataBIOS = .GetDateTime(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                            PosizioneColonna += 1
                            OggettoHardware.PasswordBIOS = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA,
                            IndiceColonnaTabellaHardware.DATA_MODIFICA
                            ' The modification date and login take two consecutive columns, date
                            ' first, the first time either of them is visible.
                            If SwProcessaModifica Then
                                SwProcessaModifica = False
                                PosizioneColonna += 1
                                Try
                                    ' SqlDataReader getters throw on a database NULL, so a missing
                                    ' date becomes the DATA_DUMMY sentinel instead of failing the
                                    ' whole record.
                                    OggettoHardware.DataModifica = .GetDateTime(PosizioneColonna)
                                Catch ex As Exception
                                    OggettoHardware.DataModifica = DATA_DUMMY
                                End Try
                                PosizioneColonna += 1
                                Try
                                    OggettoHardware.LoginOperatoreModifica = .GetString(PosizioneColonna).Trim
                                Catch ex As Exception
                                    ' A NULL login with a real date is shown as "---\---". When
                                    ' both are missing the login stays empty.
                                    If OggettoHardware.DataModifica <> DATA_DUMMY Then
                                        OggettoHardware.LoginOperatoreModifica = "---\---"
                                    Else
                                        OggettoHardware.LoginOperatoreModifica = ""
                                    End If
                                End Try
                            End If

                        Case IndiceColonnaTabellaHardware.NOTE
                            PosizioneColonna += 1
                            OggettoHardware.Note = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                            PosizioneColonna += 1
                            OggettoHardware.MatricolaRilevata = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                            PosizioneColonna += 1
                            OggettoHardware.SerialNumberRilevato = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.UUID
                            PosizioneColonna += 1
                            OggettoHardware.UUID = .GetGuid(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                            PosizioneColonna += 1
                            OggettoHardware.UUIDRilevato = .GetGuid(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE,
                            IndiceColonnaTabellaHardware.DATA_CREAZIONE
                            ' The creation date and login follow the same two-column, date-first
                            ' pattern and the same NULL fallbacks as the modification pair.
                            If SwProcessaIntestazione Then
                                SwProcessaIntestazione = False
                                PosizioneColonna += 1
                                Try
                                    OggettoHardware.DataCreazione = .GetDateTime(PosizioneColonna)
                                Catch ex As Exception
                                    OggettoHardware.DataCreazione = DATA_DUMMY
                                End Try
                                PosizioneColonna += 1
                                Try
                                    OggettoHardware.LoginOperatoreCreazione = .GetString(PosizioneColonna).Trim
                                Catch ex As Exception
                                    If OggettoHardware.DataCreazione <> DATA_DUMMY Then
                                        OggettoHardware.LoginOperatoreCreazione = "---\---"
                                    Else
                                        OggettoHardware.LoginOperatoreCreazione = ""
                                    End If
                                End Try
                            End If
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                            PosizioneColonna += 1
                            OggettoHardware.DescrizioneProduttoreRilevata = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                            PosizioneColonna += 1
                            OggettoHardware.DescrizioneModelloRilevata = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.IMEI
                            PosizioneColonna += 1
                            OggettoHardware.IMEI = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.PUK
                            PosizioneColonna += 1
                            OggettoHardware.PUK = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.MSISDN
                            PosizioneColonna += 1
                            OggettoHardware.MSISDN = .GetString(PosizioneColonna).Trim
                        ' For each flag only its identifier is kept here, while its note is a
                        ' separate column.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                            PosizioneColonna += 1
                            OggettoHardware.SIDFlag1Hardware = .GetGuid(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                            PosizioneColonna += 1
                            OggettoHardware.NoteFlag1Hardware = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                            PosizioneColonna += 1
                            OggettoHardware.SIDFlag2Hardware = .GetGuid(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                            PosizioneColonna += 1
                            OggettoHardware.NoteFlag2Hardware = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                            PosizioneColonna += 1
                            OggettoHardware.SIDFlag3Hardware = .GetGuid(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                            PosizioneColonna += 1
                            OggettoHardware.NoteFlag3Hardware = .GetString(PosizioneColonna).Trim
                        ' The two inheritance options are read as booleans, so the columns must be
                        ' SQL bit columns.
                        Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                            PosizioneColonna += 1
                            OggettoHardware.EreditaProprietarioDaPostazione = .GetBoolean(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                            PosizioneColonna += 1
                            OggettoHardware.EreditaCentriCostoDaProprietario = .GetBoolean(PosizioneColonna)
                        ' The owner's workstation is its own identifier column, separate from the
                        ' location group's SIDPostazione.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                            PosizioneColonna += 1
                            OggettoHardware.SIDPostazioneProprietario = .GetGuid(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.NUMERO_CORE
                            PosizioneColonna += 1
                            OggettoHardware.NumeroCore = .GetInt16(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                            PosizioneColonna += 1
                            OggettoHardware.NumeroVCPU = .GetInt16(PosizioneColonna)
                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                            PosizioneColonna += 1
                            OggettoHardware.SerialNumber2 = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.IMEI_2
                            PosizioneColonna += 1
                            OggettoHardware.IMEI2 = .GetString(PosizioneColonna).Trim
                        Case IndiceColonnaTabellaHardware.PIN
                            PosizioneColonna += 1
                            OggettoHardware.PIN = .GetString(PosizioneColonna).Trim
                    End Select
                End If
            Next ' ColonnaCorrente
        End With
    End Sub

    ''' <summary>Re-reads the record behind grid row NumeroRiga and rewrites that row; out of range, a failed read or no record leaves it as it is</summary>
    Public Sub LeggiRigaTabellaHardware(ByVal NumeroRiga As Integer)
        ' An index outside the grid leaves the grid untouched, with no error.
        If NumeroRiga < 0 OrElse NumeroRiga >= GrigliaDatiVB.Rows.Count Then Exit Sub
        ' The row's Tag holds the identifiers of the hardware shown in that row. Only SIDHardware
        ' is used for the lookup.
        Dim PuntRiga As LanleRix.StoredProcedures.PuntatoreOggettoHardware = CType(GrigliaDatiVB.Rows(NumeroRiga).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        Dim OggettoHardware As oOggettoHardware350
        ' The clause strings are rebuilt so that the selected columns match the current visible
        ' layout that LeggiRecordHardware walks.
        CaricaStringheSQLTabellaHardware()
        Try
            ' A synchronous connection string is used here, unlike the full load. The Using blocks
            ' close the connection and reader on every exit, including the early exits below.
            Using Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                ' The WHERE and ORDER BY clauses of the full load are replaced by a single
                ' parameterized filter on the hardware identifier. The columns selected stay the
                ' same, so the decoder reads them identically.
                Dim Comando As New SqlCommand(StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & " where Hardware.SIDHardware = @SIDHardware", Connessione)
                ' The identifier is passed as a parameter rather than concatenated into the SQL
                ' text.
                Comando.Parameters.AddWithValue("@SIDHardware", PuntRiga.SIDHardware)
                Using Lettore As SqlDataReader = Comando.ExecuteReader()
                    ' When no record comes back, for example because the hardware was deleted, the
                    ' method leaves the existing row as it is.
                    If Not Lettore.Read() Then Exit Sub
                    ' Only the first record is decoded.
                    LeggiRecordHardware(Lettore, OggettoHardware)
                End Using
            End Using
        Catch ex As Exception
            ' Any failure while connecting, querying or decoding leaves the row unchanged and
            ' reports nothing.
            Exit Sub
        End Try
        ' The row is rewritten only after the reader and connection have been released, using the
        ' row's own index instead of the -1 used by the full load.
        AggiungiOModificaRigaTabellaHardware(NumeroRiga, OggettoHardware)
    End Sub


End Class

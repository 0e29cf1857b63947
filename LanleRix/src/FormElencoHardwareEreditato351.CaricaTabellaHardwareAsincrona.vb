' Fills the form's hardware grid from SQL Server in two asynchronous passes on one connection. A
' count query sizes the progress bar, then the main query runs while the UI keeps processing
' events and the window title shows the elapsed time. Each result row is unpacked column by column
' into an OggettoHardware351, following the order and visibility of the grid columns in
' TabellaHardware_internal, and then handed to AggiungiOModificaRigaTabellaHardware. Shared form
' state (the loading flag, the close-request flag, the progress bar and its saved maximum) blocks
' re-entry and lets a close request stop the work between steps. When
' SwMostraSchedaAutomatica_internal is set, a result of exactly one row passes its keys to
' MostraOggettoHardware, and any other result closes the form.
Imports LanleRix.ModuloInizio

Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico


#Region "Proprietà private"

#End Region


#Region "Procedure"

    ''' <summary>
    ''' Carica la griglia dati con la tabella degli elementi hardware.
    ''' </summary>
    ''' <remarks>La tabella degli elementi hardware è caricata in modo asincrono.</remarks>
    Public Overrides Sub CaricaTabellaHardwareAsincrona()
        ' The same connection serves both the count command and the main command, and only one
        ' reader is open on it at a time.
        Dim CDBTableHardware As SqlClient.SqlConnection
        Dim CMDTableHardware As SqlClient.SqlCommand
        ' DRTableHardware starts as Nothing and is reassigned by each EndExecuteReader; the count
        ' reader is closed before the same variable receives the main reader.
        Dim DRTableHardware As SqlClient.SqlDataReader = Nothing
        ' Once SwErrore becomes True, each later step is skipped, and DescrizioneErrore keeps the
        ' message of the exception that set it; that message is shown by the MsgBox in the Else
        ' branch matching the failed step.
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim AR As IAsyncResult
        ' NumElementi holds the result of the count query, while Elemento counts the rows actually
        ' added to the grid; the two are kept apart, and only Elemento appears in the final title.
        Dim NumElementi As Long = 0
        Dim Elemento As Long
        Dim Ind As Int16
        Dim SWStopwatch As New Stopwatch
        Dim TempoDiEsecuzione As String = ""
        ' Colonna is the index of the last reader column consumed in the current row; every Case
        ' below increments it before reading, so the reads depend on the SELECT list having
        ' exactly this column order.
        Dim Colonna As Integer = 0
        ' Flag1 to Flag7 are per-row guards for groups of grid columns that share one block of key
        ' columns in the result: the first visible column of a group reads the whole block and
        ' clears its flag, so later columns of the same group read nothing.
        Dim Flag1 As Boolean = True
        Dim Flag2 As Boolean = True
        Dim Flag3 As Boolean = True
        Dim Flag4 As Boolean = True
        Dim Flag5 As Boolean = True
        Dim Flag6 As Boolean = True
        Dim Flag7 As Boolean = True
        ' One variable is reused for every row; each row overwrites only the fields of the columns
        ' it reads, and nothing here resets the other fields between rows.
        Dim Obj As OggettoHardware351

        'Esce se il caricamento della griglia dati è già in corso.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = True Then
            ' A second call has to be rejected because Application.DoEvents runs throughout this
            ' method, so UI events can start another load while one is still running; the flag is
            ' cleared only at the end of the method.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
        End If

        ' A new IconeHardware.Icone is created on every load, before the grid is cleared and its
        ' header rebuilt.
        Icone_internal = New IconeHardware.Icone

        'Azzera la griglia dati (che dovrebbe già essere vuota...)
        GrigliaDatiVB.Rows.Clear()

        ' This call runs before the concatenation below, which appends the FROM, JOIN, WHERE and
        ' ORDER parts to the current values of the count and query strings.
        CaricaStringheSQLTabellaHardware()

        'Aggiunge la testata della tabella hardware.
        AggiungiTestataTabellaHardware()

        'Concatenazione delle stringhe SQL per le varie parti della query: 
        '- concatena la parte FROM...WHERE agli altri campi della query
        StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
        ' The count string gets no ORDER part because only the single value in its column 0 is
        ' read; StringaOrderSQL_internal on the main query decides the order in which rows are
        ' appended to the grid.
        StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal

        '------ Apre la connessione al DB
        CDBTableHardware = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        ' A failure to open is stored in SwErrore and DescrizioneErrore instead of being thrown,
        ' and it is reported by the outermost Else branch near the end.
        Try
            CDBTableHardware.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If SwErrore = False Then
            CMDTableHardware = New SqlClient.SqlCommand(StringaCountSQL_internal, CDBTableHardware)
            ' A CommandTimeout of 0 means no time limit, so a slow count query keeps waiting
            ' instead of failing with a timeout.
            CMDTableHardware.CommandTimeout = 0
            ' The count query starts asynchronously, and the loop below spins on IsCompleted,
            ' calling DoEvents so the window keeps painting; this first wait checks only
            ' IsCompleted, not the close request.
            AR = CMDTableHardware.BeginExecuteReader
            Application.DoEvents()

            'Esegue...
            Do Until AR.IsCompleted
                Application.DoEvents()
            Loop

            '------ CMD: inizia la lettura del numero di elementi hardware.
            Try
                ' Errors raised by the server while running the count query surface in
                ' EndExecuteReader, which is why it sits in its own Try.
                DRTableHardware = CMDTableHardware.EndExecuteReader(AR)
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            If SwErrore = False Then
                With DRTableHardware
                    ' With rows, the first value of column 0, read with GetInt32, becomes both the
                    ' bar's Maximum and the saved maximum; for example, a count of 250 sets both
                    ' to 250. With no rows, both are set to 0.
                    If .HasRows = True Then
                        .Read()

                        'Ottiene il numero degli elementi.
                        NumElementi = .GetInt32(0)

                        'Inizializza l'indicatore di avanzamento.
                        ProgressBarCaricamentoDati_internal.Maximum = NumElementi
                        ' The saved copy lets the read loop restore Maximum on every row.
                        ProgressBarMaximumSalvato_internal = NumElementi
                    Else
                        NumElementi = 0
                        ProgressBarCaricamentoDati_internal.Maximum = 0
                        ProgressBarMaximumSalvato_internal = 0
                    End If

                    ' The count reader must be closed before the main command runs on the same
                    ' connection, since SqlClient allows only one open DataReader per connection
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With

                CMDTableHardware = New SqlClient.SqlCommand(StringaQuerySQL_internal, CDBTableHardware)
                ' As for the count, a timeout of 0 lets the main query run as long as needed.
                CMDTableHardware.CommandTimeout = 0

                Try
                    ' Here the start of the main query is inside a Try, so a failure to start is
                    ' reported by the MsgBox in the matching Else branch further down.
                    AR = CMDTableHardware.BeginExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    DescrizioneErrore = ex.Message
                End Try

                If SwErrore = False Then
                    Application.DoEvents()
                    '------ Avvia il timer....
                    Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso
                    ' The stopwatch starts only now, so the times shown cover the main query and
                    ' the reading of its rows, not the count query.
                    SWStopwatch.Start()

                    '------ Attende la fine della query....
                    Do Until AR.IsCompleted = True Or SwRichiestaChiusuraForm_internal = True
                        '------ Aggiorna, ogni 500 msec, il Tempo di esecuzione per darne un indicazione qualitativa all'utente....
                        '------ Il controllo della condizione dell'IF viene eseguito spesso... per cui si viene a creare un gran numero di refresh. 
                        If SWStopwatch.ElapsedMilliseconds Mod 500 = 0 Then
                            '------ Aggiorna l'etichetta Tempo di esecuzione.
                            TempoDiEsecuzione = Microsoft.VisualBasic.Right("00" & SWStopwatch.Elapsed.Minutes, 2)
                            ' Minutes and seconds are padded with Right("00" & n, 2): at 75
                            ' seconds elapsed, Minutes is 1 and Seconds is 15, giving "01:15".
                            ' Elapsed.Minutes is only the minutes component, so at 61 minutes the
                            ' label shows "01:00".
                            TempoDiEsecuzione &= ":" & Microsoft.VisualBasic.Right("00" & SWStopwatch.Elapsed.Seconds, 2)
                            Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempoDiEsecuzione & ")"
                            ' The title is refreshed, and DoEvents called, only when the elapsed
                            ' milliseconds read at the check are an exact multiple of 500, such as
                            ' 500 or 1000; at 1001 the check fails, and between such moments the
                            ' loop only polls IsCompleted and the close flag.
                            Application.DoEvents()
                        End If
                    Loop
                    '------ Finito di effettuare la query: legge i singoli record....

                    If SwRichiestaChiusuraForm_internal = False Then

                        '------ Una volta terminata la query, ottiene il lettore della tabella hardware...
                        Try
                            ' If a close was requested while waiting, this whole reading branch is
                            ' skipped; otherwise EndExecuteReader returns the rows or throws the
                            ' server's error, which is stored and shown in the Else branch.
                            DRTableHardware = CMDTableHardware.EndExecuteReader(AR)
                        Catch ex As Exception
                            SwErrore = True
                            DescrizioneErrore = ex.Message
                        End Try

                        If SwErrore = False Then

                            '------ Imposta il cursore WaitCursor per indicare che il caricamento è in corso. 
                            Cursor = Cursors.WaitCursor

                            With DRTableHardware
                                ' With an empty result, the bar stays hidden, no row is added and
                                ' the final title shows 0 elements.
                                If .HasRows = True Then
                                    Elemento = 0

                                    'Visualizza l'indicatore di avanzamento dei dati letti.
                                    ProgressBarCaricamentoDati_internal.Value = Elemento
                                    ProgressBarCaricamentoDati_internal.Visible = True

                                    Try
                                        ' Because VB's And evaluates both sides, Read is called
                                        ' even when the close flag is already set; the loop ends
                                        ' when the reader is exhausted or a close has been
                                        ' requested.
                                        Do While .Read() = True And SwRichiestaChiusuraForm_internal = False

                                            'Azzera gli indicatori
                                            Flag1 = True
                                            ' The flags are reset for each row, so every row reads
                                            ' its own shared key blocks again.
                                            Flag2 = True
                                            Flag3 = True
                                            Flag4 = True
                                            Flag5 = True
                                            Flag6 = True
                                            Flag7 = True

                                            If Elemento Mod 30 = 0 Then
                                                ' Events are processed on rows 0, 30, 60 and so on,
                                                ' which keeps the form responsive and lets a close
                                                ' request reach the flag checks that follow.
                                                Application.DoEvents()
                                            End If

                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' Maximum is restored from the saved count on every
                                                ' row before Value is set, so the bar's range stays
                                                ' equal to the first query's count.
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If

                                            ' Every row starts with three fixed reader columns: 0
                                            ' is SIDOrganizzazione, 1 DescrizioneOrganizzazione
                                            ' and 2 SIDHardware.
                                            Colonna = 0

                                            '------ inserimento dei parametri interni della tabella hardware
                                            With Obj
                                                '------ assegnazione del PKey
                                                .SIDOrganizzazione = DRTableHardware.GetGuid(Colonna)
                                                Colonna += 1

                                                .DescrizioneOrganizzazione = DRTableHardware.GetString(Colonna).Trim
                                                Colonna += 1
                                                ' After this read Colonna is 2, and each Case below
                                                ' increments it first, so the first visible grid
                                                ' column reads reader column 3.
                                                .SIDHardware = DRTableHardware.GetGuid(Colonna)

                                            End With

                                            ' Grid positions are visited from PRIMA_COLONNA to
                                            ' ULTIMA_COLONNA; positions with no column, or with
                                            ' SwMostraColonna False, consume no reader column, so
                                            ' only shown columns, in this order, may appear in the
                                            ' SELECT after the first three.
                                            For Ind = TabellaHardware_internal.PRIMA_COLONNA To TabellaHardware_internal.ULTIMA_COLONNA
                                                If TabellaHardware_internal.ColonnaPerOrdine(Ind) IsNot Nothing Then
                                                    If TabellaHardware_internal.ColonnaPerOrdine(Ind).SwMostraColonna = True Then
                                                        Select Case TabellaHardware_internal.ColonnaPerOrdine(Ind).IndiceColonna
                                                            ' The organization description was already read from
                                                            ' column 1, so this grid column consumes nothing
                                                            ' here.
                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA,
                                                                IndiceColonnaTabellaHardware.DESCRIZIONE_SITO,
                                                                IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING,
                                                                IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO,
                                                                IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM,
                                                                IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE

                                                                ' The whole location group reads only SIDPostazione,
                                                                ' once per row. For example, if DESCRIZIONE_AREA and
                                                                ' DESCRIZIONE_SITO are the first two shown columns,
                                                                ' the first reads column 3, the second reads
                                                                ' nothing, and the next column starts at 4.
                                                                If Flag1 Then
                                                                    Flag1 = False
                                                                    Colonna += 1
                                                                    Obj.SIDPostazione = DRTableHardware.GetGuid(Colonna)
                                                                End If

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE,
                                                                IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE,
                                                                IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE,
                                                                IndiceColonnaTabellaHardware.PART_NUMBER
                                                                ' The four columns of this group share three
                                                                ' consecutive keys, read as SIDTipoHardware,
                                                                ' SIDProduttoreHardware and SIDModelloHardware; if
                                                                ' this group comes first it uses reader columns 3, 4
                                                                ' and 5.
                                                                If Flag2 Then
                                                                    Flag2 = False
                                                                    Colonna += 1
                                                                    Obj.SIDTipoHardware = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDProduttoreHardware = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDModelloHardware = DRTableHardware.GetGuid(Colonna)
                                                                End If

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO, IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO, IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                                                                ' The three cost-centre keys are read together, in
                                                                ' the order SIDCentroCosto, SIDCentroSubCosto,
                                                                ' SIDCentroSubSubCosto, whichever of the three grid
                                                                ' columns comes first.
                                                                If Flag3 Then
                                                                    Flag3 = False
                                                                    Colonna += 1
                                                                    Obj.SIDCentroCosto = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDCentroSubCosto = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDCentroSubSubCosto = DRTableHardware.GetGuid(Colonna)
                                                                End If

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                                                                ' This group reads four keys whose order in the
                                                                ' result (SIDFornitoreSupporto, SIDContratto,
                                                                ' SIDPriorità, SIDCopertura) differs from the order
                                                                ' of the Case list; the assignment order is what the
                                                                ' SELECT has to follow.
                                                                If Flag4 Then
                                                                    Flag4 = False
                                                                    Colonna += 1
                                                                    Obj.SIDFornitoreSupporto = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDContratto = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDPriorità = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDCopertura = DRTableHardware.GetGuid(Colonna)
                                                                End If


                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                                                                ' DESCRIZIONE_FORNITORE_ACQUISTO is not grouped, so
                                                                ' it reads its own key each time it is visible.
                                                                Colonna += 1
                                                                Obj.SIDFornitoreAcquisto = DRTableHardware.GetGuid(Colonna)

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                                                                ' The support group block uses three columns:
                                                                ' SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,
                                                                ' then SIDGruppoSupporto.
                                                                If Flag5 Then
                                                                    Flag5 = False
                                                                    Colonna += 1
                                                                    Obj.SIDTipoGruppoSupporto1 = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDTipoGruppoSupporto2 = DRTableHardware.GetGuid(Colonna)
                                                                    Colonna += 1
                                                                    Obj.SIDGruppoSupporto = DRTableHardware.GetGuid(Colonna)
                                                                End If

                                                            Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                                                                Colonna += 1
                                                                ' From here on, each plain column takes exactly one
                                                                ' reader column through a typed getter, and strings
                                                                ' are trimmed; a NULL makes the getter throw, which
                                                                ' ends the whole read loop through the outer Catch.
                                                                Obj.NumeroBolla = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DATA_BOLLA
                                                                Colonna += 1
                                                                Obj.DataBolla = DRTableHardware.GetDateTime(Colonna)
                                                            Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                                                                Colonna += 1
                                                                Obj.DataDecorrenzaGaranzia = DRTableHardware.GetDateTime(Colonna)
                                                            Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                                                                Colonna += 1
                                                                ' SqlDataReader's typed getters do not convert, so
                                                                ' this column must be a tinyint, and the GetInt64
                                                                ' and GetInt16 reads below need bigint and smallint
                                                                ' columns.
                                                                Obj.DurataGaranziaMesi = DRTableHardware.GetByte(Colonna)
                                                            Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                                                                Colonna += 1
                                                                Obj.DataScadenzaGaranzia = DRTableHardware.GetDateTime(Colonna)

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                                                                Colonna += 1
                                                                Obj.DescrizioneHardware = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                                                                Colonna += 1
                                                                Obj.DataUltimoAggiornamentoAutomatico = DRTableHardware.GetDateTime(Colonna)
                                                            Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                                                                Colonna += 1
                                                                Obj.AttivaAggiornamentoAutomatico = DRTableHardware.GetBoolean(Colonna)
                                                            Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                                                                Colonna += 1
                                                                Obj.AttivaAssistenzaHardware = DRTableHardware.GetBoolean(Colonna)
                                                            Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                                                                Colonna += 1
                                                                Obj.NomeNetBIOS = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                                                                Colonna += 1
                                                                Obj.DataUltimaLogin = DRTableHardware.GetDateTime(Colonna)
                                                            Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                                                                Colonna += 1
                                                                Obj.LoginUtente = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.NOME_UTENTE
                                                                Colonna += 1
                                                                Obj.NomeUtente = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                                                                Colonna += 1
                                                                Obj.DominioWorkgroup = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                                                                Colonna += 1
                                                                Obj.NomeSistemaOperativo = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                                                                Colonna += 1
                                                                Obj.VersioneSistemaOperativo = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                                                                Colonna += 1
                                                                Obj.ServicePackSistemaOperativo = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                                                                Colonna += 1
                                                                Obj.LinguaSistemaOperativo = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.RAM
                                                                Colonna += 1
                                                                Obj.RAM = DRTableHardware.GetInt64(Colonna)
                                                            Case IndiceColonnaTabellaHardware.TIPO_CPU
                                                                Colonna += 1
                                                                Obj.TipoCPU = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.NUMERO_CPU
                                                                Colonna += 1
                                                                Obj.NumeroCPU = DRTableHardware.GetInt16(Colonna)
                                                            Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                                                                Colonna += 1
                                                                Obj.VelocitàCPU = DRTableHardware.GetInt16(Colonna)
                                                            Case IndiceColonnaTabellaHardware.MATRICOLA
                                                                Colonna += 1
                                                                Obj.Matricola = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                                                                Colonna += 1
                                                                Obj.SerialNumber = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                                                                Colonna += 1
                                                                Obj.VersioneBIOS = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DATA_BIOS
                                                                Colonna += 1
                                                                Obj.DataBIOS = DRTableHardware.GetDateTime(Colonna)
                                                            Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                                                                Colonna += 1
                                                                Obj.PasswordBIOS = DRTableHardware.GetString(Colonna).Trim

                                                            Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaHardware.DATA_MODIFICA
                                                                ' Modification data always takes two reader columns,
                                                                ' date first and login second, even when only one of
                                                                ' the two grid columns is shown; for example, if the
                                                                ' previous read used column 10, the date comes from
                                                                ' 11 and the login from 12. A failed date read
                                                                ' stores DATA_DUMMY instead of ending the loop.
                                                                If Flag6 Then
                                                                    Flag6 = False
                                                                    Colonna += 1
                                                                    Try
                                                                        'Data
                                                                        Obj.DataModifica = DRTableHardware.GetDateTime(Colonna)
                                                                    Catch ex As Exception
                                                                        Obj.DataModifica = DATA_DUMMY
                                                                    End Try
                                                                    Colonna += 1
                                                                    Try
                                                                        'Operatore modifica
                                                                        Obj.LoginOperatoreModifica = DRTableHardware.GetString(Colonna).Trim
                                                                    Catch ex As Exception
                                                                        ' A login that cannot be read becomes "---\---" when
                                                                        ' a real date was read, and an empty string when the
                                                                        ' date also fell back to DATA_DUMMY.
                                                                        If Obj.DataModifica <> DATA_DUMMY Then
                                                                            Obj.LoginOperatoreModifica = "---\---"
                                                                        Else
                                                                            Obj.LoginOperatoreModifica = ""
                                                                        End If
                                                                    End Try
                                                                End If

                                                            Case IndiceColonnaTabellaHardware.NOTE
                                                                Colonna += 1
                                                                Obj.Note = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                                                                Colonna += 1
                                                                Obj.MatricolaRilevata = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                                                                Colonna += 1
                                                                Obj.SerialNumberRilevato = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.UUID
                                                                Colonna += 1
                                                                Obj.UUID = DRTableHardware.GetGuid(Colonna)
                                                            Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                                                                Colonna += 1
                                                                Obj.UUIDRilevato = DRTableHardware.GetGuid(Colonna)

                                                            Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE, IndiceColonnaTabellaHardware.DATA_CREAZIONE
                                                                ' Creation data follows the same two-column pattern,
                                                                ' date then login, with the same fallbacks as the
                                                                ' modification data.
                                                                If Flag7 Then
                                                                    Flag7 = False
                                                                    Colonna += 1
                                                                    Try
                                                                        'Data
                                                                        Obj.DataCreazione = DRTableHardware.GetDateTime(Colonna)
                                                                    Catch ex As Exception
                                                                        Obj.DataCreazione = DATA_DUMMY
                                                                    End Try
                                                                    Colonna += 1
                                                                    Try
                                                                        'Operatore creazione
                                                                        Obj.LoginOperatoreCreazione = DRTableHardware.GetString(Colonna).Trim
                                                                    Catch ex As Exception
                                                                        If Obj.DataCreazione <> DATA_DUMMY Then
                                                                            Obj.LoginOperatoreCreazione = "---\---"
                                                                        Else
                                                                            Obj.LoginOperatoreCreazione = ""
                                                                        End If
                                                                    End Try
                                                                End If

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                                                                Colonna += 1
                                                                Obj.DescrizioneProduttoreRilevata = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                                                                Colonna += 1
                                                                Obj.DescrizioneModelloRilevata = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.IMEI
                                                                Colonna += 1
                                                                Obj.IMEI = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.PUK
                                                                Colonna += 1
                                                                Obj.PUK = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.MSISDN
                                                                Colonna += 1
                                                                Obj.MSISDN = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                                                                Colonna += 1
                                                                ' Each DESCRIZIONE_FLAGn_HARDWARE column yields a
                                                                ' key and each NOTE_FLAGn_HARDWARE column the
                                                                ' matching text; they are independent single
                                                                ' columns, not a grouped block.
                                                                Obj.SIDFlag1Hardware = DRTableHardware.GetGuid(Colonna)
                                                            Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                                                                Colonna += 1
                                                                Obj.NoteFlag1Hardware = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                                                                Colonna += 1
                                                                Obj.SIDFlag2Hardware = DRTableHardware.GetGuid(Colonna)
                                                            Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                                                                Colonna += 1
                                                                Obj.NoteFlag2Hardware = DRTableHardware.GetString(Colonna).Trim

                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                                                                Colonna += 1
                                                                Obj.SIDFlag3Hardware = DRTableHardware.GetGuid(Colonna)
                                                            Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                                                                Colonna += 1
                                                                Obj.NoteFlag3Hardware = DRTableHardware.GetString(Colonna).Trim

                                                            Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                                                                Colonna += 1
                                                                Obj.EreditaProprietarioDaPostazione = DRTableHardware.GetBoolean(Colonna)
                                                            Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                                                                Colonna += 1
                                                                Obj.EreditaCentriCostoDaProprietario = DRTableHardware.GetBoolean(Colonna)
                                                            Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                                                                Colonna += 1
                                                                ' This key goes into SIDPostazioneProprietario,
                                                                ' separate from the SIDPostazione read by the
                                                                ' location group.
                                                                Obj.SIDPostazioneProprietario = DRTableHardware.GetGuid(Colonna)

                                                            Case IndiceColonnaTabellaHardware.NUMERO_CORE
                                                                Colonna += 1
                                                                Obj.NumeroCore = DRTableHardware.GetInt16(Colonna)
                                                            Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                                                                Colonna += 1
                                                                Obj.NumeroVCPU = DRTableHardware.GetInt16(Colonna)
                                                            Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                                                                Colonna += 1
                                                                Obj.SerialNumber2 = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.IMEI_2
                                                                Colonna += 1
                                                                Obj.IMEI2 = DRTableHardware.GetString(Colonna).Trim
                                                            Case IndiceColonnaTabellaHardware.PIN
                                                                Colonna += 1
                                                                Obj.PIN = DRTableHardware.GetString(Colonna).Trim

                                                            Case IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO
                                                                Colonna += 1
                                                                ' A shown column whose IndiceColonna matches no Case
                                                                ' consumes no reader column.
                                                                Obj.DataScadenzaElemento = DRTableHardware.GetDateTime(Colonna)

                                                        End Select
                                                    End If
                                                End If
                                            Next Ind

                                            ' The filled object is passed with -1 as the first
                                            ' argument for every row of this load; this is the
                                            ' only place in this method that adds rows to the
                                            ' grid.
                                            AggiungiOModificaRigaTabellaHardware(-1, Obj)

                                            Elemento += 1

                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' Value is set only while Elemento is within
                                                ' Maximum, because a ProgressBar throws when Value
                                                ' exceeds Maximum. If the main query returns 251
                                                ' rows against a count of 250, the last row is still
                                                ' added, but the bar and the title do not advance
                                                ' for it.
                                                If Elemento <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                    ProgressBarCaricamentoDati_internal.Value = Elemento

                                                    '------ Aggiorna l'etichetta Tempo di esecuzione.
                                                    TempoDiEsecuzione = Microsoft.VisualBasic.Right("00" & SWStopwatch.Elapsed.Minutes, 2)
                                                    TempoDiEsecuzione &= ":" & Microsoft.VisualBasic.Right("00" & SWStopwatch.Elapsed.Seconds, 2)
                                                    Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempoDiEsecuzione & ")"
                                                End If
                                            End If

                                        Loop
                                    Catch ex As Exception
                                        ' An exception while reading or unpacking any row, such as
                                        ' a NULL or a type mismatch, is shown once and stops the
                                        ' loop; rows added before it stay in the grid.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                End If

                                '------ Chiude il DataReader.
                                Try
                                    ' Errors while closing the reader are ignored, so the cursor
                                    ' is still restored and the connection still closed.
                                    .Close()
                                Catch ex As Exception
                                End Try
                            End With

                            '------ Ripristina il cursore Default. 
                            Cursor = Cursors.Default
                        Else
                            ' Shows the error from getting the main result.
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If
                Else
                    ' Shows the error from starting the main query.
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                ' Shows the error from the count query; the main query is never started in this
                ' case.
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            '------ Chiude la connessione al DB.
            CDBTableHardware.Close()

            ' When a close was requested, column resizing, the final title and hiding the progress
            ' bar are all skipped.
            If SwRichiestaChiusuraForm_internal = False Then
                'Adatta la dimensione delle colonne.
                GrigliaDatiVB.AutoResizeColumns()

                ' The final title reports Elemento, the rows actually added, not the earlier
                ' count.
                Me.Text = TitoloFinestra_internal & " (" & Elemento & " " & My.Resources.Elementi.ToLower & ")"

                'Nasconde l'indicatore di avanzamento dei dati letti.
                ProgressBarCaricamentoDati_internal.Visible = False
            End If

            SWStopwatch.Stop()

            ' Automatic card mode acts once per setting of the flag: exactly one row opens that
            ' item through MostraOggettoHardware, while zero or several rows close the form and
            ' report that the object does not exist. The flag is then cleared, so later loads only
            ' fill the grid.
            If SwMostraSchedaAutomatica_internal = True Then
                If GrigliaDatiVB.Rows.Count = 1 Then
                    Application.DoEvents()

                    Dim Puntatore As LanleRix.StoredProcedures.PuntatoreOggettoHardware

                    ' The single row's Tag is read as a PuntatoreOggettoHardware holding the
                    ' organization and hardware keys; this relies on that row being selected.
                    Puntatore = GrigliaDatiVB.SelectedRows.Item(0).Tag
                    'Mostra la scheda del sistema.
                    MostraOggettoHardware(Puntatore.SIDOrganizzazione, Puntatore.SIDHardware)
                Else
                    Me.Close()
                    MsgBox(My.Resources.L_oggetto_hardware_specificato_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If

                SwMostraSchedaAutomatica_internal = False
            End If
        Else
            ' Reached only when opening the connection failed, so nothing was queried and the grid
            ' holds only its header.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Clearing the flag lets the next load start; it is also reached after the
        ' connection-failure message.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False

    End Sub

#End Region

End Class

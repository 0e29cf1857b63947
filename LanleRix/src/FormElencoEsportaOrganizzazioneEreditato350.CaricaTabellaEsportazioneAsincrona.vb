' Fills GrigliaDatiVB with one export row per record returned by the query in
' StringaQuerySQL_internal. The query runs asynchronously on its own SqlConnection, and while the
' server works the UI thread polls for completion, pumps messages and shows the elapsed time in
' the title. Each result row is read by column position into the form's *_internal fields, further
' descriptions are looked up from the SIDs just read through FunzioniTabelle, and
' AggiungiRigaTabellaEsportazione then turns those fields into a grid row. Two form flags
' coordinate the work: SwCaricamentoGrigliaDatiInEsecuzione_internal blocks a second load while
' one is running, and SwRichiestaChiusuraForm_internal is checked at every stage so a close
' request stops the query or the row loop early. Headers must be built before any row is added,
' and every field must be assigned before the per-row call that consumes them.
Imports LanleRix.Registry
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoEsportaOrganizzazioneEreditato350
    Inherits LanleRix.FormMDIChildGenerico

    ''' <summary>
    ''' Runs the whole load on the calling UI thread; responsiveness comes only from the
    ''' Application.DoEvents calls and the polling loop, not from a worker thread.
    ''' </summary>
    Public Sub CaricaTabellaEsportazioneAsincrona()
        ' SP is used here only to build the connection string; its timeout argument does not apply
        ' to the command, which gets no timeout further down.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'Inserisce il conto del numero di righe trattate
        Dim Indice As Long

        ' Started only after the command has been submitted, so the times shown cover the server
        ' wait plus row loading but not opening the connection.
        Dim Cronometro As New Stopwatch
        ' Holds the elapsed time as "mm:ss", rebuilt each time the title is refreshed.
        Dim Durata As String = ""

        'Cambia lo stato della proprietà di caricamento della griglia dati indicando che si sta eseguendo il Sub
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            ' The DoEvents calls below let other UI events run in the middle of this method, so
            ' this flag is what stops a second load from starting on top of the first; it is
            ' cleared only at the end of the method.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
        Else
            ' A second call during a load shows this message and returns at once, leaving the
            ' grid, the running load and the flag untouched.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
        'Resetta la griglia dati
        GrigliaDatiVB.Rows.Clear()

        ' Column headers are created once, right after clearing, so
        ' AggiungiRigaTabellaEsportazione in the row loop has columns to fill.
        AggiungiTestataTabellaEsportazione()


        ' Indice has just been declared and is still 0, and 0 Mod 30 = 0, so this DoEvents always
        ' runs and lets the cleared grid repaint before the connection is opened.
        If Indice Mod 30 = 0 Then
            Application.DoEvents()
        End If
        'Apre la connessione con il database
        Dim ConnessioneAsincrona As New System.Data.SqlClient.SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

        'Variabili Generiche
        Dim SwErroriAperturaConnessione As Boolean = False
        ' Keeps the text of whichever step failed (opening the connection or, later,
        ' EndExecuteReader) so it can be shown to the user.
        Dim StringaErroreAperturaConnessione As String = ""
        Try
            ' If Open throws, the flag below skips everything else, and execution goes straight to
            ' resetting the load flag and stopping the stopwatch.
            ConnessioneAsincrona.Open()
        Catch ex As Exception
            SwErroriAperturaConnessione = True
            StringaErroreAperturaConnessione = ex.Message
            ' The title is put back to its base text so the window does not keep a loading caption
            ' after the failure.
            Me.Text = TitoloFinestra_internal
            MsgBox(StringaErroreAperturaConnessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        'Se si è aperta correttamente la connessione esequo altrimenti lancio un messaggio di errore e esco
        If SwErroriAperturaConnessione = False Then
            Dim Comando As System.Data.SqlClient.SqlCommand
            ' The query text is executed as given, on the dedicated connection opened above.
            Comando = New System.Data.SqlClient.SqlCommand(StringaQuerySQL_internal, ConnessioneAsincrona)
            'Imposta il tempo di esecuzione della query a 0 = tempo illimitato
            Comando.CommandTimeout = 0
            ' Stays Nothing only when BeginExecuteReader throws, and in that case the error flag
            ' keeps the polling loop from touching it.
            Dim ProcessoAsincrono As IAsyncResult = Nothing
            Try
                ' BeginExecuteReader returns immediately while the server runs the query;
                ' completion is detected by polling IsCompleted below, not by a callback.
                ProcessoAsincrono = Comando.BeginExecuteReader()
            Catch exAsincrona As Exception
                'In caso di errore ferma tutto
                SwErroriAperturaConnessione = True
                ' The connection must be closed here, because every later Close call sits inside
                ' the branch that this failure skips.
                ConnessioneAsincrona.Close()
                Me.Text = TitoloFinestra_internal
                MsgBox(exAsincrona.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            'Se si è aperta correttamente il comando esequo altrimenti lancio un messaggio di errore e esco
            If SwErroriAperturaConnessione = False Then
                ' Assigned only by EndExecuteReader; if that call fails it stays Nothing and the
                ' With block is never reached.
                Dim LetturaDati As SqlClient.SqlDataReader = Nothing

                ' Pumps messages once before the title changes, so pending repaints from clearing
                ' the grid are handled first.
                Application.DoEvents()

                Me.Text = My.Resources.Elenco_hardware_per_esportazione + " - " + My.Resources.Caricamento_in_corso

                ' Timing begins just before the wait loop, so the first title refresh happens once
                ' 500 ms have passed.
                Cronometro.Start()
                'Durante l'esecuzione del processo verifica che non sia stata premuta la richiesta di terminazione della query. In tal caso interrompe il processo
                Dim Secondi As String
                Dim Minuti As String
                ' Elapsed milliseconds at the last title refresh; starting at 0 means no refresh
                ' until the stopwatch reaches 500 ms.
                Dim UltimoAggiornamentoTitolo As Long = 0
                ' The command has no timeout, so this loop ends only when the query completes or
                ' the form asks to close. Messages are pumped on every pass, and the title is
                ' refreshed every 500 ms.
                Do While ProcessoAsincrono.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                    ' Example: with 1234 ms elapsed and the last refresh at 700, the gap is 534,
                    ' so the title is rebuilt and 1234 becomes the new mark; the next refresh
                    ' waits until at least 1734 ms.
                    If Cronometro.ElapsedMilliseconds - UltimoAggiornamentoTitolo >= 500 Then
                        UltimoAggiornamentoTitolo = Cronometro.ElapsedMilliseconds
                        ' Minutes and Seconds are the 0-59 components of the TimeSpan, padded to
                        ' two digits: 7 becomes "007" and Right keeps "07". Hours are not shown,
                        ' so 125 s and 3725 s both display "02:05".
                        Minuti = Strings.Right("00" & CType(Cronometro.Elapsed.Minutes, String), 2)
                        Secondi = Strings.Right("00" & CType(Cronometro.Elapsed.Seconds, String), 2)
                        Durata = Minuti + ":" + Secondi
                        Me.Text = My.Resources.Elenco_hardware_per_esportazione + " - " + My.Resources.Caricamento_in_corso + " (" + Durata + ")"
                    End If
                    Application.DoEvents()
                    ' The short sleep keeps the loop from spinning the CPU between message pumps,
                    ' and a close request is still noticed within roughly one pass.
                    System.Threading.Thread.Sleep(10)
                Loop

                ' After a close request the reader is never taken, and everything down to the
                ' final title and message is skipped. The command is cancelled and the connection
                ' closed instead.
                If SwRichiestaChiusuraForm_internal = False Then
                    Try
                        ' Errors raised by the query itself surface here rather than at
                        ' BeginExecuteReader; the text is kept and shown in the Else branch
                        ' further down, after which the connection is still closed.
                        LetturaDati = Comando.EndExecuteReader(ProcessoAsincrono)
                    Catch exc As Exception
                        SwErroriAperturaConnessione = True
                        StringaErroreAperturaConnessione = exc.Message
                    End Try

                    'Esegue il reader se non ci sono stati errori
                    If SwErroriAperturaConnessione = False Then
                        ' Inside this block a leading dot and LetturaDati refer to the same
                        ' reader, so the two styles in the column reads below are equivalent.
                        With LetturaDati
                            ' With an empty result nothing is added and Indice stays 0; the reader
                            ' is still closed, and the final title reports 0 items followed by the
                            ' completion message.
                            If .HasRows Then
                                Indice = 0
                                'Imposta la progress bar dello stato a zero
                                ProgressBarCaricamentoDati_internal.Visible = True
                                ' Indice is 0 here, so the bar starts empty for this load whatever
                                ' value a previous load left in it.
                                ProgressBarCaricamentoDati_internal.Value = CInt(Indice)
                                Dim NumeroColonnaAleaDati As Integer
                                Try
                                    ' AndAlso makes sure Read is not called once closing has been
                                    ' requested, so no further row is fetched from the server.
                                    Do While SwRichiestaChiusuraForm_internal = False AndAlso .Read()
                                        ' Once closing is requested, the loop stops at the next
                                        ' Read, and no row is processed or added.
                                        If SwRichiestaChiusuraForm_internal = False Then
                                            ' Indice counts rows already added, so messages are
                                            ' pumped before the 1st, 31st, 61st row and so on,
                                            ' which limits DoEvents overhead on large results.
                                            If Indice Mod 30 = 0 Then
                                                Application.DoEvents()
                                            End If
                                            ' Checked again because the DoEvents just above may
                                            ' have processed a close request.
                                            If SwRichiestaChiusuraForm_internal = False Then
                                                'Imposta il numero massimo della progress bar precedentemente salvato
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                ' The bar's maximum comes from the saved value
                                                ' rather than the row count, because the reader
                                                ' cannot report how many rows it will return before
                                                ' they are read.
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If
                                            ' Columns are read strictly by position, so the query
                                            ' must return them in exactly this order: index 0 is a
                                            ' GUID, 1 a string, 2 a GUID, and so on up to index
                                            ' 93, which gives at least 94 columns. Adding or
                                            ' removing a column in the query means adding or
                                            ' removing a read and its increment at the same place
                                            ' here, since every later index shifts by one.
                                            NumeroColonnaAleaDati = 0
                                            ' Each typed getter throws on a NULL value or a column
                                            ' of another type; such an exception ends the whole
                                            ' row loop through the outer Catch, and rows already
                                            ' added stay in the grid.
                                            SIDOrganizzazione_internal = .GetGuid(0)
                                            NumeroColonnaAleaDati += 1
                                            ' Every string column is trimmed before it is stored,
                                            ' so padded values from fixed-length columns reach the
                                            ' grid without trailing spaces.
                                            DescrizioneOrganizzazione_internal = .GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            SIDArea_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            DescrizioneArea_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            DescrizioneSito_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            DescrizioneBuilding_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            DescrizionePiano_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            DescrizioneRoom_internal = .GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            ' Index 8 begins the group of columns stored in the
                                            ' Postazione-related fields, which runs up to
                                            ' NotePostazione_internal at index 38.
                                            SIDPostazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            MatricolaAziendale_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            DescrizionePostazione_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            Telefono_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            Telefono2_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            TelefonoMobile_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            TelefonoFax_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            TelefonoAbitazione_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            TelefonoAbitazione2_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            EMail_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            Dipartimento_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            ' Column 19 is the only read in the row wrapped in its
                                            ' own Try, so a NULL or failing value here becomes an
                                            ' empty string instead of aborting the load.
                                            Try
                                                UtenteDominioAssociato_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            Catch exTMP As Exception
                                                UtenteDominioAssociato_internal = ""
                                            End Try
                                            NumeroColonnaAleaDati += 1
                                            ' Indices 20-22 are the three cost centre levels; all
                                            ' three are passed together to the nested lookups
                                            ' further down.
                                            SIDCentroCostoPostazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDCentroSubCostoPostazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDCentroSubSubCostoPostazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            ' GetBoolean needs a bit column; the reader does not
                                            ' convert other types.
                                            PostazioneAttivaAssistenza_internal = .GetBoolean(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            PostazioneAttivaAggiornamentoAutomatico_internal = .GetBoolean(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            ' Indices 25-28 hold the supplier, contract, priority
                                            ' and coverage SIDs, which are passed again as a chain
                                            ' to the description lookups below.
                                            Postazione_SIDFornitoreSupporto_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            Postazione_SIDContratto_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            Postazione_SIDPriorità_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            Postazione_SIDCopertura_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDTipoGruppoSupporto1Postazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDTipoGruppoSupporto2Postazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDGruppoSupportoPostazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDFlag1Postazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            Flag1PostazioneNote_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            SIDFlag2Postazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            Flag2PostazioneNote_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            SIDFlag3Postazione_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            Flag3PostazioneNote_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            NotePostazione_internal = .GetString(NumeroColonnaAleaDati).Trim


                                            NumeroColonnaAleaDati += 1
                                            ' Index 39 begins the hardware columns, which continue
                                            ' to index 93.
                                            SIDTipoHardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            DescrizioneTipoHardware_internal = .GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            DescrizioneProduttore_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            DescrizioneModello_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            PartNumber_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            NoteModello_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            SIDCentroCostoHardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDCentroSubCostoHardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDCentroSubSubCostoHardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            ' Indices 48-51 mirror the Postazione
                                            ' supplier/contract/priority/coverage block at 25-28,
                                            ' and both blocks go through the same lookup
                                            ' functions.
                                            OggettoHardware_SIDFornitoreSupporto_internal = LetturaDati.GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            OggettoHardware_SIDContratto_internal = LetturaDati.GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            OggettoHardware_SIDPriorità_internal = LetturaDati.GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            OggettoHardware_SIDCopertura_internal = LetturaDati.GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDTipoGruppoSupporto1Hardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDTipoGruppoSupporto2Hardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            SIDGruppoSupportoHardware_internal = .GetGuid(NumeroColonnaAleaDati)

                                            NumeroColonnaAleaDati += 1
                                            ' The purchase supplier at index 55 is resolved with
                                            ' the same LeggiDescrizioneFornitore call used for the
                                            ' support suppliers.
                                            OggettoHardware_SIDFornitoreAcquisto_internal = LetturaDati.GetGuid(NumeroColonnaAleaDati)

                                            NumeroColonnaAleaDati += 1
                                            NumeroBolla_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            ' GetDateTime throws on NULL, so every row must carry
                                            ' a delivery note date and a warranty start date.
                                            DataBolla_internal = LetturaDati.GetDateTime(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            DataDecorrenzaGaranzia_internal = LetturaDati.GetDateTime(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            ' GetByte needs a tinyint column; a wider integer
                                            ' column in the query makes this read throw.
                                            DurataGaranziaMesi_internal = LetturaDati.GetByte(NumeroColonnaAleaDati)


                                            NumeroColonnaAleaDati += 1
                                            DescrizioneHardware_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            HardwareAttivaAssistenza_internal = LetturaDati.GetBoolean(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            HardwareAttivaAggiornamentoAutomatico_internal = LetturaDati.GetBoolean(NumeroColonnaAleaDati)

                                            NumeroColonnaAleaDati += 1
                                            DominioWorkgroup_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            NomeNetBIOS_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            NomeSistemaOperativo_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            VersioneSistemaOperativo_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            ServicePackSistemaOperativo_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            LinguaSistemaOperativo_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            ' GetInt64 needs a bigint column, while the four CPU
                                            ' counts that follow need smallint columns for
                                            ' GetInt16.
                                            RAM_internal = LetturaDati.GetInt64(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            TipoCPU_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            NumeroCPU_internal = LetturaDati.GetInt16(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            NumeroCore_internal = LetturaDati.GetInt16(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            NumeroVCPU_internal = LetturaDati.GetInt16(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            VelocitàCPU_internal = LetturaDati.GetInt16(NumeroColonnaAleaDati)

                                            NumeroColonnaAleaDati += 1
                                            Matricola_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            SerialNumber_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            SerialNumber2_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            ' Index 78 is read as a GUID, so the column must be a
                                            ' uniqueidentifier.
                                            UUID_internal = LetturaDati.GetGuid(NumeroColonnaAleaDati)

                                            NumeroColonnaAleaDati += 1
                                            VersioneBIOS_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            DataBIOS_internal = LetturaDati.GetDateTime(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            PasswordBIOS_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            IMEI_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            IMEI2_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            PUK_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            PIN_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            MSISDN_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            ' The hardware flag SIDs and notes at indices 87-92
                                            ' mirror the Postazione flag pairs at 32-37.
                                            SIDFlag1Hardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            NoteFlag1Hardware_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            SIDFlag2Hardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            NoteFlag2Hardware_internal = .GetString(NumeroColonnaAleaDati).Trim
                                            NumeroColonnaAleaDati += 1
                                            SIDFlag3Hardware_internal = .GetGuid(NumeroColonnaAleaDati)
                                            NumeroColonnaAleaDati += 1
                                            NoteFlag3Hardware_internal = .GetString(NumeroColonnaAleaDati).Trim

                                            NumeroColonnaAleaDati += 1
                                            ' Index 93 is the last column read; any further
                                            ' columns the query returns are ignored.
                                            Note_internal = LetturaDati.GetString(NumeroColonnaAleaDati).Trim



                                            'Legge la descrizione del fornitore della postazione
                                            FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Postazione_DescrizioneFornitoreSupporto_internal, SIDOrganizzazione_internal, Postazione_SIDFornitoreSupporto_internal)

                                            'Legge la descrizione del contratto associato alla postazione
                                            FunzioniTabelle.LeggiDescrizioneContratto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Postazione_DescrizioneContratto_internal, SIDOrganizzazione_internal, Postazione_SIDFornitoreSupporto_internal, Postazione_SIDContratto_internal)

                                            'Legge la descrizione della priorità associata alla postazione
                                            FunzioniTabelle.LeggiDescrizionePriorità350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Postazione_DescrizionePriorità_internal, SIDOrganizzazione_internal, Postazione_SIDFornitoreSupporto_internal, Postazione_SIDContratto_internal, Postazione_SIDPriorità_internal)

                                            'Legge la descrizione della copertura associata alla postazione
                                            FunzioniTabelle.LeggiDescrizioneCopertura350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Postazione_DescrizioneCopertura_internal, SIDOrganizzazione_internal, Postazione_SIDFornitoreSupporto_internal, Postazione_SIDContratto_internal, Postazione_SIDCopertura_internal)

                                            'Legge le descrizioni dei centri costo
                                            FunzioniTabelle.LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazioneDescrizioneCentroCosto_internal, SIDOrganizzazione_internal, SIDCentroCostoPostazione_internal)
                                            ' The lower cost centre lookups receive every
                                            ' higher-level SID as well: the sub level gets two
                                            ' SIDs and the sub-sub level three, matching the order
                                            ' in which they were read.
                                            FunzioniTabelle.LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazioneDescrizioneCentroSubCosto_internal, SIDOrganizzazione_internal, SIDCentroCostoPostazione_internal, SIDCentroSubCostoPostazione_internal)
                                            FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazioneDescrizioneCentroSubSubCosto_internal, SIDOrganizzazione_internal, SIDCentroCostoPostazione_internal, SIDCentroSubCostoPostazione_internal, SIDCentroSubSubCostoPostazione_internal)

                                            ' Each of the three flag lookups takes the
                                            ' organisation and one flag SID, with its own
                                            ' description field; the notes read earlier are not
                                            ' passed.
                                            FunzioniTabelle.LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneFlag1Postazione_internal, SIDOrganizzazione_internal, SIDFlag1Postazione_internal)
                                            FunzioniTabelle.LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneFlag2Postazione_internal, SIDOrganizzazione_internal, SIDFlag2Postazione_internal)
                                            FunzioniTabelle.LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneFlag3Postazione_internal, SIDOrganizzazione_internal, SIDFlag3Postazione_internal)

                                            'Legge la descrizione del tipo gruppo supporto di primo livello associato alla postazione
                                            FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazioneDescrizioneTipoGruppoSupporto1_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Postazione_internal)

                                            'Legge la descrizione del tipo gruppo supporto di secondo livello associato alla postazione
                                            FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazioneDescrizioneTipoGruppoSupporto2_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto2Postazione_internal)

                                            'Legge la descrizione del gruppo supporto associato alla postazione
                                            FunzioniTabelle.LeggiDescrizioneGruppoSupporto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazioneDescrizioneGruppoSupporto_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Postazione_internal, SIDTipoGruppoSupporto2Postazione_internal, SIDGruppoSupportoPostazione_internal)

                                            'Legge la descrizione del fornitore dell'hardware
                                            FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoHardware_DescrizioneFornitoreSupporto_internal, SIDOrganizzazione_internal, OggettoHardware_SIDFornitoreSupporto_internal)

                                            'Legge la descrizione del contratto associato all'hardware
                                            FunzioniTabelle.LeggiDescrizioneContratto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoHardware_DescrizioneContratto_internal, SIDOrganizzazione_internal, OggettoHardware_SIDFornitoreSupporto_internal, OggettoHardware_SIDContratto_internal)

                                            'Legge la descrizione della priorità associata all'hardware
                                            FunzioniTabelle.LeggiDescrizionePriorità350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoHardware_DescrizionePriorità_internal, SIDOrganizzazione_internal, OggettoHardware_SIDFornitoreSupporto_internal, OggettoHardware_SIDContratto_internal, OggettoHardware_SIDPriorità_internal)

                                            'Legge la descrizione della copertura associata all'hardware
                                            FunzioniTabelle.LeggiDescrizioneCopertura350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoHardware_DescrizioneCopertura_internal, SIDOrganizzazione_internal, OggettoHardware_SIDFornitoreSupporto_internal, OggettoHardware_SIDContratto_internal, OggettoHardware_SIDCopertura_internal)

                                            'Legge le descrizioni dei centri costo
                                            FunzioniTabelle.LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, HardwareDescrizioneCentroCosto_internal, SIDOrganizzazione_internal, SIDCentroCostoHardware_internal)
                                            ' The same cost centre lookups as for the Postazione
                                            ' are repeated with the hardware SIDs, so a change to
                                            ' one block usually needs the matching change in the
                                            ' other.
                                            FunzioniTabelle.LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, HardwareDescrizioneCentroSubCosto_internal, SIDOrganizzazione_internal, SIDCentroCostoHardware_internal, SIDCentroSubCostoHardware_internal)
                                            FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, HardwareDescrizioneCentroSubSubCosto_internal, SIDOrganizzazione_internal, SIDCentroCostoHardware_internal, SIDCentroSubCostoHardware_internal, SIDCentroSubSubCostoHardware_internal)

                                            ' Hardware flags go through their own three lookup
                                            ' functions, each called with the organisation and one
                                            ' hardware flag SID.
                                            FunzioniTabelle.LeggiDescrizioneFlag1Hardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneFlag1Hardware_internal, SIDOrganizzazione_internal, SIDFlag1Hardware_internal)
                                            FunzioniTabelle.LeggiDescrizioneFlag2Hardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneFlag2Hardware_internal, SIDOrganizzazione_internal, SIDFlag2Hardware_internal)
                                            ' Every lookup runs once per row and is called with
                                            ' the server, database and timeout values rather than
                                            ' ConnessioneAsincrona, so a large result means many
                                            ' extra calls beyond the main query.
                                            FunzioniTabelle.LeggiDescrizioneFlag3Hardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneFlag3Hardware_internal, SIDOrganizzazione_internal, SIDFlag3Hardware_internal)

                                            'Legge la descrizione del tipo gruppo supporto di primo livello associato all'hardware
                                            FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, HardwareDescrizioneTipoGruppoSupporto1_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Hardware_internal)

                                            'Legge la descrizione del tipo gruppo supporto di secondo livello associato all'hardware
                                            FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, HardwareDescrizioneTipoGruppoSupporto2_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto2Hardware_internal)

                                            'Legge la descrizione del gruppo supporto associato all'hardware
                                            FunzioniTabelle.LeggiDescrizioneGruppoSupporto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, HardwareDescrizioneGruppoSupporto_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Hardware_internal, SIDTipoGruppoSupporto2Hardware_internal, SIDGruppoSupportoHardware_internal)

                                            'Legge la descrizione del fornitore di acquisto dell'hardware
                                            FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoHardware_DescrizioneFornitoreAcquisto_internal, SIDOrganizzazione_internal, OggettoHardware_SIDFornitoreAcquisto_internal)

                                            ' The call takes no arguments, so the new grid row
                                            ' comes entirely from the *_internal fields set above;
                                            ' it must come after every column read and lookup,
                                            ' because those fields still hold the previous row's
                                            ' values until they are overwritten.
                                            AggiungiRigaTabellaEsportazione()

                                            ' Incremented only after the row is added, so Indice
                                            ' is the number of rows in the grid and becomes the
                                            ' count shown in the final title.
                                            Indice += 1
                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' Setting Value above Maximum would throw, so once
                                                ' the rows outnumber the saved maximum the bar stops
                                                ' moving; for example, with Maximum 1000, row 1001
                                                ' skips both the bar update and the title refresh.
                                                If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                    ProgressBarCaricamentoDati_internal.Value = CInt(Indice)
                                                    Minuti = Strings.Right("00" & CType(Cronometro.Elapsed.Minutes, String), 2)
                                                    Secondi = Strings.Right("00" & CType(Cronometro.Elapsed.Seconds, String), 2)
                                                    Durata = Minuti + ":" + Secondi
                                                    ' During the row loop the title is rebuilt once per
                                                    ' row, not on the 500 ms schedule used while waiting
                                                    ' for the query.
                                                    Me.Text = My.Resources.Elenco_hardware_per_esportazione + " - " + My.Resources.Caricamento_in_corso + " (" + Durata + ")"
                                                End If
                                            End If
                                        End If
                                    Loop

                                Catch excx As Exception
                                    ' Any failure in a column read or a lookup ends the loop here;
                                    ' execution then closes the reader and carries on to the final
                                    ' title, and since the error flag is untouched the completion
                                    ' message is still shown.
                                    MsgBox(excx.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                            End If
                            ' If closing was requested, the command is cancelled before the reader
                            ' is closed, because closing a reader with rows still pending would
                            ' otherwise read through the rest of the result first.
                            If SwRichiestaChiusuraForm_internal Then Comando.Cancel()
                            .Close()
                        End With
                    Else
                        MsgBox(StringaErroreAperturaConnessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' Reached both after a normal read and after an EndExecuteReader failure, so
                    ' the connection is closed on both paths.
                    ConnessioneAsincrona.Close()
                    ' Column sizing can take a while on a full grid, so the title announces that
                    ' step and DoEvents lets it repaint first.
                    Me.Text = TitoloFinestra_internal + " (...... " + My.Resources.Impostazione_colonne + ")"
                    Application.DoEvents()

                    'Com'è terminato il Form da codice VB non agisce sulla griglia dati non esegue l'AutoResizeColumns 
                    'mantenendo il ridimensionameno delle colonne effettuato manualmente dall'utente 
                    If SwRichiestaChiusuraForm_internal = False Then
                        ' Skipped after a close request, so column widths the user may have
                        ' adjusted by hand are not resized while the form is being shut down.
                        GrigliaDatiVB.AutoResizeColumns()

                        ProgressBarCaricamentoDati_internal.Visible = False
                        ' Shows the base title followed by the number of rows added and the
                        ' lower-cased Elementi resource; for example, 250 rows put "250" in
                        ' brackets after the title.
                        Me.Text = TitoloFinestra_internal + " (" + CType(Indice, String) + " " + My.Resources.Elementi.ToLower + ")"
                        ' The completion message appears only when EndExecuteReader succeeded; a
                        ' failure there has already produced its own error message.
                        If SwErroriAperturaConnessione = False Then MsgBox(My.Resources.Il_processo_di_esportazione_dei_dati_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
                    End If
                Else
                    ' A close request came in while the server was still running the query: the
                    ' command is cancelled and EndExecuteReader is never called, so no reader is
                    ' ever opened.
                    Comando.Cancel()
                    ConnessioneAsincrona.Close()
                End If
            End If


        End If

        ' Cleared at the end of every path that got past the guard at the top, which allows a
        ' later call to start a new load.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        ' Stopping is harmless even when the stopwatch never started because the connection or
        ' command failed.
        Cronometro.Stop()
    End Sub
End Class

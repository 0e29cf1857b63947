' Imports a delimited text file of hardware inventory rows into the database, one row at a time.
' CaricaDati first counts the file's lines to size the progress bar and opens two database
' connections. For each data row it parses a fixed sequence of fields and makes sure the
' organization exists. It then creates or updates the location hierarchy and the lookup records in
' parent-to-child order, searches for the hardware item, and creates, updates, moves or skips it
' according to the user's import choices. The flags swErroreFatale and swInterruzioneUtente carry
' failures and cancellations through every step, and each action is written to the log.
Imports LanleRix.Modulo
Imports LanleRix.StoredProcedures.SP
Imports System.Data.SqlClient
Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports LanleRix.Struttura
Imports LanleRix.ProcessoCaricamentoDati
Imports System.Text
Imports LanleRix.Class_Parametri
Imports System.Xml.Serialization
Imports LanleRix.StoredProcedures

Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits FormMDIChildGenerico


    ''' <summary>
    ''' Reads the input twice: once through FileBinario, only to count lines for the progress bar,
    ''' and then through NomeFileBinarioCompleto to process the rows. Nothing is returned; the
    ''' results are the database changes, the log rows written with ScriviRigaLog and the message
    ''' boxes. Dialog answers that offer an "apply to all" option live in locals declared outside
    ''' the row loop, so once the user chooses one it governs every later row of the same run.
    ''' </summary>
    Public Sub CaricaDati()
        ' Versione 3.5.00  -- Nella versione 3.5.00 è stato completamente revisionato il codice del modulo di 
        'import perché incompatibile con la logica dell’applicazione e il database dalla versione 2.8.00 
        Dim readerOrganizzazioni As SqlDataReader
        ' Holds the result of the second organization query, run on the second connection to read
        ' back the id of an organization the import has just created.
        Dim readerOrganizzazioniNuove As SqlDataReader
        Dim bottoneOggettoSimilePostazione As BottoniDialogOggettoSimile

        Dim idOrganizzazione As Guid
        Dim idArea As Guid
        Dim idSito As Guid
        Dim idBuilding As Guid
        Dim idPiano As Guid
        Dim idLocale As Guid
        Dim idPostazioneSistema As Guid

        ' posizione indicata dal file di input
        Dim poszIdArea, poszIdSito, poszIdBuilding, poszIdPiano, poszIdLocale As Guid
        ' Workstation given by the input row. It is handed to CreaAggiornaPostazione, then used as
        ' the position in every hardware search and as the destination workstation of creations,
        ' updates and transfers.
        Dim idPostazione As Guid
        ' posizione in cui l'oggetto verrà creato o aggiornato
        Dim pS_idArea, pS_idSito, pS_idBuilding, pS_idPiano, pS_idLocale, pS_idPostazione, pS_idHardware As Guid
        ' posizione diversa in cui l'oggetto è stato trovato
        Dim pD_idArea, pD_idSito, pD_idBuilding, pD_idPiano, pD_idLocale, pD_idPostazione, pD_idHardware As Guid
        ' Id of the item that the "similar at the exact position" search reports; it becomes the
        ' id of the item to update when that search succeeds.
        Dim pH_idHardware As Guid
        ' Id of the item that the "exact at the exact position" search reports; it becomes the id
        ' of the item to update when that search succeeds.
        Dim idHardwareEsatto As Guid

        Dim idTipoHardware As Guid
        Dim idProduttore As Guid
        Dim idModello As Guid

        Dim idCentro As Guid
        Dim idSubCentro As Guid
        Dim idSubSubCentro As Guid

        Dim idContratto As Guid
        Dim idCopertura As Guid
        Dim idPriorità As Guid

        Dim idGruppoDiSupporto As Guid
        Dim idFornitore As Guid

        Dim formScelteConnessione As New FormSceltaConnessione

        Dim formCaricamentoDatiNomeAreaScarico As New FormCaricamentoDatiNomeAreaScarico
        Dim formDialogTrasferimento As FormCaricamentoDatiDialogTrasferimentoOggetto
        ' Starts as "do not transfer" and is declared outside the loop. When applicaTutto is set,
        ' later rows skip the transfer dialog and reuse the last answer stored here.
        Dim bottoneTrasferimento As BottoniDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_NON_TRASFERIRE
        ' Passed to the similar-object dialog. While it is False, the dialog is shown for every
        ' similar match; once it is True, the dialog is skipped and the last answer is reused.
        Dim applicaTuttiOggettiSimili As Boolean = False
        ' Starts as "update", so a similar match found while the dialog is suppressed updates the
        ' existing item until the user picks another answer.
        Dim bottoneOggettoSimile As BottoniDialogOggettoSimile = BottoniDialogOggettoSimile.BUTTON_AGGIORNA
        ' Handed to CreaAggiornaPostazione on every row, so its value carries from one row to the
        ' next.
        Dim applicaTuttiOggettiNonTrovati As Boolean = False
        ' Governs the transfer dialog in the same way applicaTuttiOggettiSimili governs the
        ' similar-object dialog.
        Dim applicaTutto As Boolean = False
        ' Area name passed to the transfer dialog and then to SPHardwareSposta when an item is
        ' moved.
        Dim nomeAreaScaricoTrasferimento As String = ""
        ' Despite its name, True here means "leave the item untouched". The final create/update
        ' call runs only when it is False.
        Dim swOggettoCreatoAggiornato As Boolean = False
        Dim readerIn As StreamReader
        Dim rigaInput As String = ""
        Dim messaggio As String = ""
        Dim nomeAreaScaricoLocale As String
        Dim connessioneDatabase As SqlConnection
        Dim comandoDatabase As SqlCommand
        ' Set when a connection cannot be opened or an organization query throws. It is checked
        ' before the loop starts and after each query.
        Dim swErroreReader As Boolean = False
        Dim messaggioErrore As String = ""
        Dim stringaSQL As String = ""
        Dim stringaOrganizzazione As String
        Dim swOrganizzazioneInizialmenteCreata As Boolean = False
        ' Second connection. It is needed because the reader opened on the first connection is
        ' still open while the id of a newly created organization is read back.
        Dim connessioneDatabase2 As SqlConnection
        Dim comandoDatabase2 As SqlCommand
        Dim messaggioErroreOrg As String = ""
        Dim formCaricamentoDialogOggettoSimile As New FormCaricamentoDatiDialogOggettoSimile
        Dim formFCaricamentoDatiSelezioneTipoImport As New FormCaricamentoDatiSelezioneTipoImport
        ' Defaults to "update and create". This mode applies when the organization is created by
        ' the import, because in that case no import-mode dialog is shown.
        Dim bottoneTipoImportDaEseguire As BottoniDialogTipoImportDaEseguire = BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
        Dim stringaDialogOggettoSimile As String = ""

        ' contiene I custom fields in formato XML
        Dim xmlListaCustomFields As XElement = New XElement("CustomValues")

        ' All stored-procedure calls in this method go through this instance. After each call the
        ' code checks ErroreProcedura and shows DescrizioneErrore when it is set.
        Dim sPLocale As SP = New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim linea As Long
        ' Marks a failure on the current row. Each later step of the row is guarded by it, and at
        ' the end of the row the user decides whether it ends the import.
        Dim swErroreFatale As Boolean

        Dim descrOrganizzazione, descrArea, descrSito, descrBuilding, descrPiano, descrLocale, descrPostazione As String
        ' Organization already confirmed or created in this run. It starts as GUID_NULLO, so the
        ' first existing organization met triggers the overwrite question; later rows naming the
        ' same organization skip that question.
        Dim idOrganizzazioneSistema As Guid
        Dim posInizialeInStringa As String = ""
        Dim posFinaleInStringa As String = ""
        Dim datoPostazione1 As String = ""
        Dim datoPostazione2 As String = ""

        ' indica il tipo di processo di ricerca e riconoscimento
        ' dell'oggetto hardware, che può avere 5 stati:
        ' OGGETTO_TROVATO_ESATTO_POSTAZIONE_ESATTA oggetto esatto e trovato nella postazione specificata
        ' OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA oggetto esatto e trovato NON nella postazione specificata
        ' OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA oggetto simile e trovato in postazione diversa dalla postazione
        ' OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA oggetto simile e trovato nella postazione specificata
        ' OGGETTO_NON_TROVATO oggetto hardware non trovato
        Dim statoRicercaHardware As StatoRicercaOggettoHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO
        Dim pH_tagAsset As String = ""
        Dim pH_nomeNB As String = ""
        Dim pH_nomeSistema As String = ""
        Dim pH_NumeroSeriale As String = ""
        Dim pH_indirizzoMAC As String = ""
        Dim tagAssetHardware As String = ""
        Dim nomeNetBiosHardware As String = ""
        Dim nomeSistemaHardware As String = ""
        Dim numeroSerialeHardware As String = ""
        Dim indirizzoMacAddress As String = ""
        Dim pS_tagAsset As String = ""
        Dim pS_nomeNB As String = ""
        Dim pS_nomeSistema As String = ""
        Dim pS_NumeroSeriale As String = ""
        Dim pS_indirizzoMAC As String = ""
        Dim descrTipoHardware As String = ""
        Dim descrProduttore As String = ""
        Dim descrModello As String = ""
        Dim nomeCentro As String = ""
        Dim nomeSubCentro As String = ""
        Dim nomeSubSubCentro As String = ""
        Dim nomeContratto As String = ""
        Dim nomeCopertura As String = ""
        Dim nomePriorità As String = ""
        Dim nomeGruppoDiSupporto As String = ""
        Dim nomeFornitore As String = ""
        Dim stato As String = ""
        Dim dataStato, dataAcquisizione As DateTime
        ' Byte, so the acquisition cost read from the file must round into the range 0 to 255.
        Dim costoDiAcquisizione As Byte
        Dim tipoFornitura As String = ""
        ' Flags read from two file columns; only a value that converts to 1 makes them True.
        Dim swInStockSilverOwned, swInEreditaTags As Boolean
        Dim codiceCentroDiCosto As String = ""
        Dim descrCosto As String = ""
        Dim numeroDocumento As String = ""
        Dim riferimentoDocumento As String = ""
        ' Quantity, converted with Val, so a non-numeric field gives 0.
        Dim quantità As Long
        Dim unitàDiMisuraQtà As String = ""
        ' Short priorities, so values must fit in the range -32768 to 32767.
        Dim priorità1, priorità2 As Short
        Dim collocazioneInterna As String = ""
        Dim descrizione1 As String = ""
        Dim dataStatoSostituzione As DateTime
        Dim descrizione2 As String = ""
        Dim statoSostituzione As String = ""

        ' Resets the run-wide choices so a previous run of this form leaves no "apply to all"
        ' answer behind.
        applicaTutto = False
        applicaTuttiOggettiSimili = False
        applicaTuttiOggettiNonTrovati = False
        swErroreFatale = False
        ' inizializza lo switch di fine procedura
        swInterruzioneUtente = False
        ' Clears the confirmed organization so the overwrite question is asked again in a new run.
        idOrganizzazioneSistema = GUID_NULLO

        ' First pass: only counts lines and is closed right after, before the processing reader is
        ' opened.
        readerIn = New StreamReader(FileBinario)
        'Posizione nell'area dati di attach
        Application.DoEvents()

        ' verifica esistenza di linee 

        linea = 0
        rigaInput = readerIn.ReadLine
        While Not rigaInput Is Nothing
            rigaInput = readerIn.ReadLine
            linea = linea + 1
        End While

        ' The count includes the header line, so the bar's maximum is one more than the number of
        ' data rows.
        ProgressBarCaricamentoDati.Maximum = linea
        readerIn.Close()

        ' apre una connessione verso il database con il metodo tradizionale
        ' (senza contesto HTTP)
        connessioneDatabase = New SqlConnection(sPLocale.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed open does not throw out of the method; it only sets the flag, and the whole
        ' import block below is then skipped.
        Try
            connessioneDatabase.Open()
        Catch ex As Exception
            swErroreReader = True
            messaggioErrore = ex.Message
        End Try

        ' Opened from the same connection string as the first connection; either connection
        ' failing to open stops the import before any row is read.
        connessioneDatabase2 = New SqlConnection(sPLocale.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            connessioneDatabase2.Open()
        Catch ex As Exception
            swErroreReader = True
            messaggioErroreOrg = ex.Message
        End Try

        ' 30/08/2010
        ' carica le linee presenti sullo scarico 
        If Not swErroreReader Then

            ' Resets and shows the progress bar before the row loop starts; it is hidden again
            ' after the loop ends.
            With ProgressBarCaricamentoDati
                .Value = 0
                .Visible = True
            End With

            ' Kept True for the whole row loop and cleared after it.
            swAggiornamentoInEsecuzione = True

            ' Asks for the name used for the "Scarico" area. The answer is passed to every
            ' hierarchy step and to CreaAggiornaPostazione for all rows.
            nomeAreaScaricoLocale = formCaricamentoDatiNomeAreaScarico.ShowDialogConDati(My.Resources.Scarico)
            Application.DoEvents()

            ' Processing reader, opened with the system default encoding and with byte-order-mark
            ' detection enabled, so a file with a BOM is read in its own encoding.
            readerIn = New StreamReader(NomeFileBinarioCompleto, Encoding.Default, True)

            linea = 1
            rigaInput = readerIn.ReadLine

            ' Reads the first data row only if a header was present. An empty file leaves
            ' rigaInput as Nothing, so the loop never runs.
            If Not rigaInput Is Nothing Then
                rigaInput = readerIn.ReadLine
            End If

            linea = 2

            ' Writes the log header before the first info line of this run.
            ScriviIntestazioneLog()

            messaggio = My.Resources.Inizio_caricamento_dati_nel_database + " " + NomeServer_internal + "\" + NomeDataBase_internal
            ScriviRigaLog(0, TipoRigaLog.RIGA_INFO, messaggio)

            ' inizio procedura di aggiornamento e creazione oggetti hardware
            While ((Not rigaInput Is Nothing) And (Not swErroreFatale) And (Not swInterruzioneUtente))

                ' imposta il mouse in modalita' "attesa"
                FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                ' legge I campi nella riga
                descrOrganizzazione = PrimoCampo(rigaInput)
                ' Every field follows the same pattern: PrimoCampo gives the current leading field
                ' and TuttoIlResto removes it, so the order of these pairs must match the column
                ' order of the file. Unlike the fields that follow, the organization is not
                ' trimmed, so the lookup and the creation use it exactly as read.
                rigaInput = TuttoIlResto(rigaInput)

                descrArea = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrSito = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrBuilding = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrPiano = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrLocale = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrPostazione = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' Two extra workstation values, passed unchanged to CreaAggiornaPostazione.
                datoPostazione1 = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                datoPostazione2 = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' Type, producer and model descriptions; they feed the lookup chain further down
                ' and the item descriptions in the log.
                descrTipoHardware = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrProduttore = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrModello = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomeCentro = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomeSubCentro = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomeSubSubCentro = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomeContratto = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomePriorità = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomeCopertura = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomeFornitore = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                nomeGruppoDiSupporto = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                stato = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' A blank or unparsable date makes CDate throw, and the field falls back to
                ' DATA_DUMMY instead of stopping the row.
                Try
                    dataStato = CDate(Trim(PrimoCampo(rigaInput)))
                Catch ex As Exception
                    dataStato = DATA_DUMMY
                End Try
                rigaInput = TuttoIlResto(rigaInput)

                Try
                    dataAcquisizione = CDate(Trim(PrimoCampo(rigaInput)))
                Catch ex As Exception
                    dataAcquisizione = DATA_DUMMY
                End Try
                rigaInput = TuttoIlResto(rigaInput)

                ' Val reads the leading number and ignores the rest, so "12abc" gives 12 and ""
                ' gives 0. CByte then needs the rounded result to lie between 0 and 255.
                costoDiAcquisizione = CByte(Val(Trim(PrimoCampo(rigaInput))))
                rigaInput = TuttoIlResto(rigaInput)

                tipoFornitura = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' Blank gives False. Otherwise the value is converted with Val and CInt: "1" gives
                ' True, "2" gives False and "1.4" rounds to 1, so it gives True.
                If Trim(PrimoCampo(rigaInput)) = "" Then
                    swInStockSilverOwned = False
                ElseIf CInt(Val(Trim(PrimoCampo(rigaInput)))) = 1 Then
                    swInStockSilverOwned = True
                Else
                    swInStockSilverOwned = False
                End If
                rigaInput = TuttoIlResto(rigaInput)

                ' Same rule as the flag above: only a value that rounds to 1 yields True.
                If Trim(PrimoCampo(rigaInput)) = "" Then
                    swInEreditaTags = False
                ElseIf CInt(Val(Trim(PrimoCampo(rigaInput)))) = 1 Then
                    swInEreditaTags = True
                Else
                    swInEreditaTags = False
                End If
                rigaInput = TuttoIlResto(rigaInput)

                ' The serial number is cut to its first 15 characters after trimming, so a
                ' 20-character serial is stored and searched as its first 15.
                numeroSerialeHardware = Strings.Left(Trim(PrimoCampo(rigaInput)), 15)
                rigaInput = TuttoIlResto(rigaInput)

                Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' The system name is kept at full length; it is passed to every hardware search
                ' and to the final create/update call.
                nomeSistemaHardware = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                codiceCentroDiCosto = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                descrCosto = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                numeroDocumento = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                riferimentoDocumento = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' A blank quantity gives 0; a value with decimals is rounded by CLng.
                quantità = CLng(Val(Trim(PrimoCampo(rigaInput))))
                rigaInput = TuttoIlResto(rigaInput)

                unitàDiMisuraQtà = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' A value outside the Short range makes CShort throw, and priority 1 falls back to
                ' 0. For example, "40000" becomes 0.
                Try
                    priorità1 = CShort(Val(Trim(PrimoCampo(rigaInput))))
                Catch ex As Exception
                    priorità1 = 0
                End Try
                rigaInput = TuttoIlResto(rigaInput)

                priorità2 = CShort(Val(Trim(PrimoCampo(rigaInput))))
                rigaInput = TuttoIlResto(rigaInput)

                ' The MAC address is cut to 20 characters after trimming.
                indirizzoMacAddress = Strings.Left(Trim(PrimoCampo(rigaInput)), 20)
                rigaInput = TuttoIlResto(rigaInput)

                collocazioneInterna = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' The asset tag is cut to 50 characters; the NetBIOS name on the next field
                ' follows the same rule.
                tagAssetHardware = Strings.Left(Trim(PrimoCampo(rigaInput)), 50)
                rigaInput = TuttoIlResto(rigaInput)

                nomeNetBiosHardware = Strings.Left(Trim(PrimoCampo(rigaInput)), 50)
                rigaInput = TuttoIlResto(rigaInput)

                descrizione1 = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                Try
                    ' The replacement-state date uses the same DATA_DUMMY fallback as the other
                    ' dates.
                    dataStatoSostituzione = CDate(Trim(PrimoCampo(rigaInput)))
                Catch ex As Exception
                    dataStatoSostituzione = DATA_DUMMY
                End Try
                rigaInput = TuttoIlResto(rigaInput)

                descrizione2 = Trim(PrimoCampo(rigaInput))
                rigaInput = TuttoIlResto(rigaInput)

                ' Last field of the row; nothing is read after it, so any extra columns in the
                ' line are ignored.
                statoSostituzione = Trim(PrimoCampo(rigaInput))

                ' An empty organization makes the row fatal. The message names the line, and the
                ' prompt at the end of the row decides whether the import stops.
                If Trim(descrOrganizzazione) = "" Then
                    stringaOrganizzazione = My.Resources.Trovata_organizzazione_con_descrizione_nulla_alla_riga + " " + CStr(linea) + ". " + My.Resources.Impossibile_proseguire_Controllare_il_formato_ed_il_contenuto_del_file_di_importazione
                    GrigliaDatiVB.AutoResizeColumns() ' 23/11/2018
                    MsgBox(stringaOrganizzazione, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    System.Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(linea, TipoRigaLog.RIGA_ERRORE, stringaOrganizzazione)
                    swErroreFatale = True
                Else
                    ' verifica se esiste già una organizzazione con la stessa descrizione

                    If swOrganizzazioneInizialmenteCreata Then
                        swOrganizzazioneInizialmenteCreata = False
                    End If

                    ' definisce la stringa SQL
                    stringaSQL = "Select SIDOrganizzazione"
                    ' The description is sent as a parameter, so quotes or other characters in it
                    ' reach the query as plain data.
                    stringaSQL = stringaSQL + " from Organizzazioni"
                    stringaSQL = stringaSQL + " where DescrizioneOrganizzazione = @DescrizioneOrganizzazione"

                    ' Runs on the first connection. Its reader stays open until the organization
                    ' handling for this row is finished.
                    comandoDatabase = New SqlCommand(stringaSQL, connessioneDatabase)
                    comandoDatabase.Parameters.AddWithValue("@DescrizioneOrganizzazione", descrOrganizzazione)
                    Try
                        ' A failing query is caught here and reported through swErroreReader,
                        ' handled a few lines below.
                        readerOrganizzazioni = comandoDatabase.ExecuteReader()
                    Catch ex As Exception
                        swErroreReader = True
                        messaggioErrore = ex.Message
                    End Try

                    If Not swErroreReader Then

                        With readerOrganizzazioni
                            ' Only the first returned row is used, so if several organizations
                            ' share a description, the one the query returns first is taken.
                            If .HasRows Then
                                .Read()
                                idOrganizzazione = .GetGuid(0)

                                ' An organization that already matches idOrganizzazioneSistema was
                                ' confirmed on an earlier row and is used without asking again.
                                If idOrganizzazione <> idOrganizzazioneSistema Then
                                    ' trovata organizzazione
                                    GrigliaDatiVB.AutoResizeColumns() ' 23/11/2018
                                    ' Answering No stops the import: it sets both the fatal flag
                                    ' and the user-interrupt flag, so the loop exits after this
                                    ' row.
                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Attenzione_l_organizzazione + " '" + descrOrganizzazione + "' " + My.Resources.esiste_già_Continuando_con_l_importazione_i_suoi_elementi_potrebbero_essere_sovrascritti_Vuoi_proseguire, MsgBoxStyle.Critical + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If risposta = MsgBoxResult.No Then
                                        swErroreFatale = True
                                        swInterruzioneUtente = True
                                    Else
                                        ' The import mode is chosen once per confirmed
                                        ' organization and applies to every later row. Cancelling
                                        ' it stops the import like answering No.
                                        bottoneTipoImportDaEseguire = formFCaricamentoDatiSelezioneTipoImport.ShowDialogConDati()
                                        If bottoneTipoImportDaEseguire <> BottoniDialogTipoImportDaEseguire.BUTTON_ANNULLA_AZIONE Then
                                            ' Remembering the id keeps later rows of the same
                                            ' organization from showing both dialogs again.
                                            idOrganizzazioneSistema = idOrganizzazione
                                        Else
                                            swErroreFatale = True
                                            swInterruzioneUtente = True
                                        End If
                                    End If
                                End If
                            Else  ' l'organizzazione va creata
                                ' The organization is not found, so it is created together with a
                                ' set of default named records taken from the resources.
                                messaggio = My.Resources.Creazione_organizzazione + " " + descrOrganizzazione + "."
                                ScriviRigaLog(linea, TipoRigaLog.RIGA_INFO, messaggio)
                                sPLocale.SPOrganizzazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, GUID_NULLO, descrOrganizzazione, My.Resources.Centro_di_costo_non_definito, My.Resources.Tipo_di_problema_non_definito, My.Resources.Tipo_di_gruppo_di_supporto_predefinito, My.Resources.Tipo_di_gruppo_di_supporto_predefinito, My.Resources.Gruppo_di_supporto_predefinito, My.Resources.Fornitore_predefinito, My.Resources.Contratto_predefinito, My.Resources.Priorità_predefinita, My.Resources.Copertura_predefinita, "ST", My.Resources.Ticket_di_supporto, My.Resources.Sospensione_amministrativa, My.Resources.Sospensione_per_riapertura_ticket, My.Resources.Tipo_di_flag_non_definito)
                                ' valuta il codice di errore della stored procedure
                                If sPLocale.ErroreProcedura Then
                                    ' A failed creation is shown, logged and made fatal; the
                                    ' branch below then adds a second message naming the
                                    ' organization.
                                    GrigliaDatiVB.AutoResizeColumns() ' 23/11/2018
                                    MsgBox(sPLocale.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(linea, TipoRigaLog.RIGA_ERRORE, sPLocale.DescrizioneErrore)
                                    swErroreFatale = True
                                End If
                                ' ora effettua una nuova ricerca per reperire l'ID della nuova organizzazione
                                If Not swErroreFatale Then
                                    ' A second connection is needed because, without multiple
                                    ' active result sets, a connection cannot run another command
                                    ' while readerOrganizzazioni is still open on it.
                                    comandoDatabase2 = New SqlCommand(stringaSQL, connessioneDatabase2)
                                    comandoDatabase2.Parameters.AddWithValue("@DescrizioneOrganizzazione", descrOrganizzazione)
                                    Try
                                        readerOrganizzazioniNuove = comandoDatabase2.ExecuteReader()
                                    Catch ex As Exception
                                        swErroreReader = True
                                        messaggioErroreOrg = ex.Message
                                    End Try
                                    If Not swErroreReader Then
                                        With readerOrganizzazioniNuove
                                            ' A newly created organization that cannot be found
                                            ' again makes the row fatal without a message box.
                                            If .HasRows Then
                                                .Read()
                                                idOrganizzazione = .GetGuid(0)
                                                idOrganizzazioneSistema = idOrganizzazione
                                            Else
                                                swErroreFatale = True
                                            End If
                                            ' Closes the read-back reader right away; the second
                                            ' connection is reused for the next organization
                                            ' created.
                                            .Close()
                                        End With
                                    Else
                                        ' A failing read-back query is shown and logged with its
                                        ' own message before the row is made fatal.
                                        GrigliaDatiVB.AutoResizeColumns() ' 23/11/2018
                                        MsgBox(messaggioErroreOrg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                        System.Windows.Forms.Application.DoEvents()
                                        ScriviRigaLog(linea, TipoRigaLog.RIGA_ERRORE, messaggioErroreOrg)
                                        swErroreFatale = True
                                    End If
                                Else
                                    ' Reached only when the creation call failed above, after that
                                    ' error was already shown and logged; this adds a message
                                    ' naming the organization.
                                    messaggio = My.Resources.Errori_durante_la_creazione_dell_organizzazione + " " + descrOrganizzazione + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + sPLocale.DescrizioneErrore + "."
                                    GrigliaDatiVB.AutoResizeColumns() ' 23/11/2018
                                    MsgBox(messaggio, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(linea, TipoRigaLog.RIGA_ERRORE, messaggio)

                                    swErroreFatale = True
                                End If
                            End If
                            ' Closing the reader here frees the first connection for the query of
                            ' the next row.
                            .Close()
                        End With
                    Else
                        ' A failed organization query is logged as an error and makes the row
                        ' fatal; every later step of the row is skipped.
                        swErroreFatale = True
                        ScriviRigaLog(linea, TipoRigaLog.RIGA_ERRORE, messaggioErrore)
                    End If ' End If~swErroreReader
                End If ' End If~Trim(descrOrganizzazione) = ""


                ' a questo punto si dovrebbe avere la descrizione di una unica organizzazione valida su cui lavorare e
                ' avere anche il valore dell'ID di organizzazione

                ' ricerca una area con la stessa descrizione e lo stesso ID (appartenente alla stessa organizzazione) 
                ' se non esiste tale area, verifica se esiste una area con la stessa descrizione ma id diverso.
                ' Nel caso esista una area con la stessa descrizione, con il medesimo id dell'organizzazione a cui appartiene
                ' allora l'oggetto viene aggiornato, altrimenti viene creato

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' Each hierarchy step returns True on success. Its negation becomes the fatal
                    ' flag, so the first failure skips every remaining step of the row. The order
                    ' follows the hierarchy: each call receives the ids and descriptions of all
                    ' its parents.
                    swErroreFatale = Not CreaAggiornaArea(linea, nomeAreaScaricoLocale, idOrganizzazione, descrOrganizzazione, idArea, descrArea)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' The site step receives the area's id and description, so it must run after
                    ' the area step.
                    swErroreFatale = Not CreaAggiornaSito(linea, nomeAreaScaricoLocale, idOrganizzazione, descrOrganizzazione, idArea, descrArea, idSito, descrSito)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' The building step receives the area and site, so it runs after both of them.
                    swErroreFatale = Not CreaAggiornaBuilding(linea, nomeAreaScaricoLocale, idOrganizzazione, descrOrganizzazione, idArea, descrArea,
                                                         idSito, descrSito, idBuilding, descrBuilding)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' The floor step receives all of its parents, up to the building.
                    swErroreFatale = Not CreaAggiornaPiano(linea, nomeAreaScaricoLocale, idOrganizzazione, descrOrganizzazione, idArea, descrArea,
                                                            idSito, descrSito, idBuilding, descrBuilding, idPiano, descrPiano)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' The room is the last level of the location chain; the workstation step
                    ' further down uses the ids of all these levels.
                    swErroreFatale = Not CreaAggiornaRoom(linea, nomeAreaScaricoLocale, idOrganizzazione, descrOrganizzazione, idArea, descrArea,
                                                            idSito, descrSito, idBuilding, descrBuilding, idPiano, descrPiano, idLocale, descrLocale)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' Hardware lookups form a second chain: type, then producer under that type,
                    ' then model under both.
                    swErroreFatale = Not CreaAggiornaTipoHardware(linea, idOrganizzazione, descrOrganizzazione, idTipoHardware, descrTipoHardware)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    swErroreFatale = Not CreaAggiornaProduttoreHardware(linea, idOrganizzazione, descrOrganizzazione, idTipoHardware, descrTipoHardware,
                                                                        idProduttore, descrProduttore)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    swErroreFatale = Not CreaAggiornaModelloHardware(linea, idOrganizzazione, descrOrganizzazione, idTipoHardware, descrTipoHardware,
                                                                          idProduttore, descrProduttore, idModello, descrModello)
                End If

                ' centri di costo

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' Cost centres form a three-level chain. Each level receives the ids and names
                    ' of the levels above it.
                    swErroreFatale = Not CreaAggiornaCentroCosto(linea, idOrganizzazione, descrOrganizzazione, idCentro, nomeCentro)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    swErroreFatale = Not CreaAggiornaCentroSubCosto(linea, idOrganizzazione, descrOrganizzazione, idCentro, nomeCentro, idSubCentro, nomeSubCentro)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    swErroreFatale = Not CreaAggiornaCentroSubSubCosto(linea, idOrganizzazione, descrOrganizzazione, idCentro, nomeCentro, idSubCentro, nomeSubCentro,
                                                                       idSubSubCentro, nomeSubSubCentro)
                End If

                ' contratti e priorità e coperture

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' The contract is created or updated first, because priority and coverage both
                    ' receive its id and name.
                    swErroreFatale = Not CreaAggiornaContratto(linea, idOrganizzazione, descrOrganizzazione, idContratto, nomeContratto)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    swErroreFatale = Not CreaAggiornaPriorità(linea, idOrganizzazione, descrOrganizzazione, idContratto, nomeContratto,
                                                              idPriorità, nomePriorità)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    swErroreFatale = Not CreaAggiornaCopertura(linea, idOrganizzazione, descrOrganizzazione, idContratto, nomeContratto,
                                                               idCopertura, nomeCopertura)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' Supplier and support group depend only on the organization, so their order
                    ' between each other carries no rule.
                    swErroreFatale = Not CreaAggiornaFornitore(linea, idOrganizzazione, descrOrganizzazione, idFornitore, nomeFornitore)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    swErroreFatale = Not CreaAggiornaGruppoSupporto(linea, idOrganizzazione, descrOrganizzazione, idGruppoDiSupporto, nomeGruppoDiSupporto)
                End If

                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' Note: VARIABILI UTILIZZATE PER IDENTIFICARE LA POSTAZIONE ESATTA
                    poszIdArea = idArea
                    poszIdSito = idSito
                    poszIdBuilding = idBuilding
                    poszIdPiano = idPiano
                    poszIdLocale = idLocale
                    ' The workstation step receives the poszId copies of the location ids. Those
                    ' copies then describe the position given by the file in every hardware search
                    ' below.
                    swErroreFatale = Not CreaAggiornaPostazione(linea,
                                          bottoneOggettoSimilePostazione, applicaTuttiOggettiNonTrovati,
                                          idOrganizzazione, descrOrganizzazione,
                                          poszIdArea, descrArea,
                                          nomeAreaScaricoLocale,
                                          poszIdSito, descrSito,
                                          poszIdBuilding, descrBuilding,
                                          poszIdPiano, descrPiano,
                                          poszIdLocale, descrLocale,
                                          idPostazione, descrPostazione, datoPostazione1, datoPostazione2)
                End If

                ' The hardware phase runs only when every earlier step of the row succeeded.
                If Not swErroreFatale And Not swInterruzioneUtente Then
                    ' 01/10/2010, definisce la variabile che indica se l'oggetto 
                    ' hardware con LE STESSE caratteristiche esiste nel data base 
                    ' nella postazione indicata dal file di import oppure in una postazione diversa
                    If Trim(tagAssetHardware) <> "" Or Trim(nomeNetBiosHardware) <> "" Or Trim(numeroSerialeHardware) <> "" Or Trim(indirizzoMacAddress) <> "" Then
                        ' The state variable outlives each row, so it is reset here before the
                        ' searches run.
                        statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                        ' Searches run in a fixed order: exact item at the input position, exact
                        ' item elsewhere, similar item at the input position, similar item
                        ' elsewhere. The first match decides the state, and pS_ values always hold
                        ' the input position plus the id of the item to touch.
                        If OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, idOrganizzazione, poszIdArea,
                                                poszIdSito, poszIdBuilding, poszIdPiano, poszIdLocale, idPostazione,
                                                idHardwareEsatto,
                                                tagAssetHardware, nomeNetBiosHardware, nomeSistemaHardware,
                                                numeroSerialeHardware, indirizzoMacAddress) Then
                            ' Exact match in place: the found id is updated at the same position.
                            statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_ESATTA
                            pS_idArea = poszIdArea
                            pS_idSito = poszIdSito
                            pS_idBuilding = poszIdBuilding
                            pS_idPiano = poszIdPiano
                            pS_idLocale = poszIdLocale
                            pS_idPostazione = idPostazione
                            pS_idHardware = idHardwareEsatto
                            pS_tagAsset = tagAssetHardware
                            pS_nomeNB = nomeNetBiosHardware
                            pS_nomeSistema = nomeSistemaHardware
                            pS_NumeroSeriale = numeroSerialeHardware
                            pS_indirizzoMAC = indirizzoMacAddress

                        ElseIf OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, idOrganizzazione,
                                                                   pD_idArea, pD_idSito, pD_idBuilding, pD_idPiano, pD_idLocale, pD_idPostazione, pD_idHardware,
                                                                   tagAssetHardware, nomeNetBiosHardware, nomeSistemaHardware,
                                                                   numeroSerialeHardware, indirizzoMacAddress) Then
                            ' Exact match elsewhere: the target position stays the input position,
                            ' and the item's current position is kept in the pD_ values for the
                            ' transfer step.
                            statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA
                            pS_idArea = poszIdArea
                            pS_idSito = poszIdSito
                            pS_idBuilding = poszIdBuilding
                            pS_idPiano = poszIdPiano
                            pS_idLocale = poszIdLocale
                            pS_idPostazione = idPostazione
                            pS_idHardware = pD_idHardware
                            pS_tagAsset = tagAssetHardware
                            pS_nomeNB = nomeNetBiosHardware
                            pS_nomeSistema = nomeSistemaHardware
                            pS_NumeroSeriale = numeroSerialeHardware
                            pS_indirizzoMAC = indirizzoMacAddress
                        Else
                            ' The pH_ copies of the identifiers are what the two similar-item
                            ' searches receive and what the similar-object dialog shows.
                            pH_tagAsset = tagAssetHardware
                            pH_nomeNB = nomeNetBiosHardware
                            pH_nomeSistema = nomeSistemaHardware
                            pH_NumeroSeriale = numeroSerialeHardware
                            pH_indirizzoMAC = indirizzoMacAddress

                            ' Runs only when neither exact search matched.
                            If OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, idOrganizzazione, poszIdArea,
                                                    poszIdSito, poszIdBuilding, poszIdPiano, poszIdLocale, idPostazione, pH_idHardware,
                                                    pH_tagAsset, pH_nomeNB, pH_nomeSistema, pH_NumeroSeriale, pH_indirizzoMAC) Then

                                ' Similar match in place: the similar item's id is targeted, but
                                ' the identifiers written are the ones from the file.
                                statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA
                                pS_idArea = poszIdArea
                                pS_idSito = poszIdSito
                                pS_idBuilding = poszIdBuilding
                                pS_idPiano = poszIdPiano
                                pS_idLocale = poszIdLocale
                                pS_idPostazione = idPostazione
                                pS_idHardware = pH_idHardware
                                pS_tagAsset = tagAssetHardware
                                pS_nomeNB = nomeNetBiosHardware
                                pS_nomeSistema = nomeSistemaHardware
                                pS_NumeroSeriale = numeroSerialeHardware
                                pS_indirizzoMAC = indirizzoMacAddress

                            ElseIf OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, idOrganizzazione,
                                                           pD_idArea, pD_idSito, pD_idBuilding, pD_idPiano, pD_idLocale, pD_idPostazione, pD_idHardware,
                                                               pH_tagAsset, pH_nomeNB, pH_nomeSistema, pH_NumeroSeriale, pH_indirizzoMAC) Then
                                ' Similar match elsewhere: like the exact-elsewhere case, with the
                                ' similar item's id and its current position in the pD_ values.
                                statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA
                                pS_idArea = poszIdArea
                                pS_idSito = poszIdSito
                                pS_idBuilding = poszIdBuilding
                                pS_idPiano = poszIdPiano
                                pS_idLocale = poszIdLocale
                                pS_idPostazione = idPostazione
                                pS_idHardware = pD_idHardware
                                pS_tagAsset = tagAssetHardware
                                pS_nomeNB = nomeNetBiosHardware
                                pS_nomeSistema = nomeSistemaHardware
                                pS_NumeroSeriale = numeroSerialeHardware
                                pS_indirizzoMAC = indirizzoMacAddress
                            Else
                                ' No match: the hardware id is GUID_NULLO, which leads the final
                                ' call down the creation path.
                                statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                pS_idArea = poszIdArea
                                pS_idSito = poszIdSito
                                pS_idBuilding = poszIdBuilding
                                pS_idPiano = poszIdPiano
                                pS_idLocale = poszIdLocale
                                pS_idPostazione = idPostazione
                                pS_idHardware = GUID_NULLO

                                pS_tagAsset = tagAssetHardware
                                pS_nomeNB = nomeNetBiosHardware
                                pS_nomeSistema = nomeSistemaHardware
                                pS_NumeroSeriale = numeroSerialeHardware
                                pS_indirizzoMAC = indirizzoMacAddress

                            End If
                        End If

                        ' Builds the similar-object question from the file's item and the similar
                        ' item found, then shows it only for the two "similar" states.
                        If statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA Or
                            statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then
                            ' se è il caso mostra la finestra di dialogo di selezione crea/aggiorna
                            stringaDialogOggettoSimile = My.Resources.L_oggetto_hardware_presente_nel_file_di_input
                            stringaDialogOggettoSimile = stringaDialogOggettoSimile + " (" +
                                                                StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                                                            tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)

                            stringaDialogOggettoSimile = stringaDialogOggettoSimile + ") " +
                                        My.Resources.non_è_presente_nel_database_ma_è_presente_un_oggetto_simile
                            stringaDialogOggettoSimile = stringaDialogOggettoSimile + " (" + StringaOggettoHardwareRidotta(pH_NumeroSeriale, pH_tagAsset, pH_nomeNB,
                                                                               pH_indirizzoMAC, GUID_NULLO)

                            stringaDialogOggettoSimile = stringaDialogOggettoSimile + "). " +
                                                                My.Resources.Vuoi_aggiornare_l_oggetto_presente_o_creare_un_oggetto_nuovo

                            ' The dialog receives applicaTuttiOggettiSimili. Once that flag is
                            ' True, no further dialog appears, and bottoneOggettoSimile keeps the
                            ' last answer for the remaining rows.
                            If (Not applicaTuttiOggettiSimili) Then
                                bottoneOggettoSimile = formCaricamentoDialogOggettoSimile.ShowDialogConDati(My.Resources.Aggiornamento_hardware_simile,
                                                                                stringaDialogOggettoSimile,
                                                                                IconeDialogOggettoSimileSelezione.ICONA_EXCLAMATION, applicaTuttiOggettiSimili)
                                Application.DoEvents()
                            End If
                            ' modifica lo stato di ricerca in caso di creazione di un nuovo oggetto
                            If bottoneOggettoSimile = BottoniDialogOggettoSimile.BUTTON_CREA Then
                                ' "Create" turns the similar match into "not found", with
                                ' GUID_NULLO as the id, so a new item is made at the input
                                ' position. "Skip" makes the check that follows leave the row
                                ' untouched; any other answer updates the similar item.
                                statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                pS_idArea = poszIdArea
                                pS_idSito = poszIdSito
                                pS_idBuilding = poszIdBuilding
                                pS_idPiano = poszIdPiano
                                pS_idLocale = poszIdLocale
                                pS_idPostazione = idPostazione
                                pS_idHardware = GUID_NULLO

                                pS_tagAsset = tagAssetHardware
                                pS_nomeNB = nomeNetBiosHardware
                                pS_nomeSistema = nomeSistemaHardware
                                pS_NumeroSeriale = numeroSerialeHardware
                                pS_indirizzoMAC = indirizzoMacAddress

                            End If

                        End If

                        ' lo switch verrà messo a True se l'utente decide di non toccare l'oggetto
                        ' (impostazioni di import del tipo "aggiorna solo oggetti esistenti" 
                        ' associate ad un oggetto inesistente
                        ' oppure
                        ' impostazioni di import del tipo "crea soltanto" associate ad un oggetto esistente)
                        If bottoneOggettoSimile <> BottoniDialogOggettoSimile.BUTTON_SALTA Or (statoRicercaHardware <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA And statoRicercaHardware <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA) Then

                            ' stringa descrittiva dell'oggetto hardware
                            messaggio = StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                                     tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)

                            ' 06/10/2010 swOggettoCreatoAggiornato indica che l'oggetto non va creato né aggiornato,
                            ' altrimenti sempre resettato al valore False
                            swOggettoCreatoAggiornato = False

                            ' gestisce dinamicamente la dialogbox dell'aggiornamento dell'oggetto
                            If statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO Then

                                ' Item not found: "update only" leaves it uncreated and logs a
                                ' warning, while "update and create" and "create only" create it.
                                Select Case bottoneTipoImportDaEseguire

                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO

                                        ' non fare niente -- ossia NON creare oggetti nuovi
                                        swOggettoCreatoAggiornato = True

                                        ' Guids are compared through their text form. When the
                                        ' area is the system area, the log path shows only
                                        ' organization\Carico or organization\Scarico; otherwise
                                        ' it shows the full location path.
                                        If idArea.ToString = GUID_SISTEMA.ToString Then
                                            If idPostazioneSistema.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                messaggio = My.Resources.L_oggetto + " " + descrOrganizzazione + "\" + My.Resources.Carico + "\" + messaggio + " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            Else
                                                messaggio = My.Resources.L_oggetto + " " + descrOrganizzazione + "\" + My.Resources.Scarico + "\" + messaggio + " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                        Else
                                            messaggio = My.Resources.L_oggetto + " " + descrOrganizzazione + "\" + descrArea + "\" + descrSito + "\" + descrBuilding + "\" + descrPiano + "\" + descrLocale + "\" + descrPostazione + "\" + messaggio + " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                        End If
                                        ScriviRigaLog(linea, TipoRigaLog.RIGA_WARNING, messaggio)

                                    ' Creation keeps swOggettoCreatoAggiornato False, so the call
                                    ' at the end of the row runs.
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA, BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO

                                        ' crea
                                        swOggettoCreatoAggiornato = False
                                        If idArea.ToString = GUID_SISTEMA.ToString Then
                                            If idPostazioneSistema.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                messaggio = My.Resources.Creazione_oggetto_hardware + " " + descrOrganizzazione + "\" + My.Resources.Carico + "\" + messaggio
                                            Else
                                                messaggio = My.Resources.Creazione_oggetto_hardware + " " + descrOrganizzazione + "\" + My.Resources.Scarico + "\" + messaggio
                                            End If
                                        Else
                                            messaggio = My.Resources.Creazione_oggetto_hardware + " " + descrOrganizzazione + "\" + descrArea + "\" + descrSito + "\" + descrBuilding + "\" + descrPiano + "\" + descrLocale + "\" + descrPostazione + "\" + messaggio
                                        End If
                                        ScriviRigaLog(linea, TipoRigaLog.RIGA_INFO, messaggio)

                                    Case Else

                                End Select

                            Else

                                ' Item found: "update only" and "update and create" update it,
                                ' while "create only" leaves it untouched.
                                Select Case bottoneTipoImportDaEseguire
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO, BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA

                                        swOggettoCreatoAggiornato = False
                                        If idArea.ToString = GUID_SISTEMA.ToString Then
                                            If idPostazioneSistema.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                messaggio = My.Resources.Aggiornamento_oggetto_hardware + " " + descrOrganizzazione + "\" + My.Resources.Carico + "\" + messaggio
                                            Else
                                                messaggio = My.Resources.Aggiornamento_oggetto_hardware + " " + descrOrganizzazione + "\" + My.Resources.Scarico + "\" + messaggio
                                            End If
                                        Else
                                            messaggio = My.Resources.Aggiornamento_oggetto_hardware + " " + descrOrganizzazione + "\" + descrArea + "\" + descrSito + "\" + descrBuilding + "\" + descrPiano + "\" + descrLocale + "\" + descrPostazione + "\" + messaggio
                                        End If

                                        ScriviRigaLog(linea, TipoRigaLog.RIGA_INFO, messaggio)
                                        ' gestisce gli oggetti hardware non correttamente localizzati nella postazione specificata

                                        If statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA Or statoRicercaHardware = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then
                                            ' Builds text descriptions of the two positions for
                                            ' the transfer dialog and the log messages.
                                            posFinaleInStringa = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, idOrganizzazione, idPostazione)
                                            posInizialeInStringa = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, idOrganizzazioneSistema, pS_idPostazione)

                                            ' While applicaTutto is False, a new transfer dialog
                                            ' is built and shown for each moved item; the answer
                                            ' is stored in bottoneTrasferimento.
                                            If Not applicaTutto Then
                                                formDialogTrasferimento = New FormCaricamentoDatiDialogTrasferimentoOggetto
                                                messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                                                            tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)
                                                messaggio = messaggio + " " + My.Resources.è_presente_nella_postazione + " " + posInizialeInStringa
                                                messaggio = messaggio + " " + My.Resources.ma_risulta_spostato_nella_postazione + " " + posFinaleInStringa
                                                messaggio = messaggio + " " + My.Resources.in_base_al_file_di_input_corrente_Vuoi_effettuare_un_trasferimento

                                                GrigliaDatiVB.AutoResizeColumns() ' 23/11/2018
                                                ' mostra la form di dialogo per il trasferimento dell'oggetto
                                                bottoneTrasferimento = formDialogTrasferimento.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, idOrganizzazione,
                                                                          pD_idArea, pD_idSito, pD_idBuilding, pD_idPiano, pD_idLocale, pD_idPostazione,
                                                                          pS_idArea, pS_idSito, pS_idBuilding, pS_idPiano, pS_idLocale, idPostazione, pS_idHardware,
                                                                          messaggio, nomeAreaScaricoTrasferimento, applicaTutto)
                                                ' Accepted transfer: a log line is written here, and
                                                ' the move itself runs in the block below.
                                                If bottoneTrasferimento = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then

                                                    messaggio = My.Resources.Trasferimento_oggetto_con + " " + StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                            tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)
                                                    messaggio = messaggio + " " + My.Resources.dalla_postazione + " " + posInizialeInStringa
                                                    messaggio = messaggio + " " + My.Resources.alla_postazione + " " + posFinaleInStringa + "."
                                                    ScriviRigaLog(linea, TipoRigaLog.RIGA_INFO, messaggio)

                                                Else
                                                    ' 23/03/2012 cambio 2.2h
                                                    ' se l'utente non vuole effettuare il trasferimento, allora l'oggetto verrà impropriamente 
                                                    ' aggiornato e ci sarà incoerenza tra la posizione indicata e la posizione reale
                                                    ' e' quindi il caso di ripristinare la postazione originale per effettuare l'aggiornamento/creazione
                                                    pS_idArea = pD_idArea
                                                    ' Refused transfer: the target goes back to the
                                                    ' item's current position, so the update does not
                                                    ' place it somewhere it is not.
                                                    pS_idSito = pD_idSito
                                                    pS_idBuilding = pD_idBuilding
                                                    pS_idPiano = pD_idPiano
                                                    pS_idLocale = pD_idLocale
                                                    pS_idPostazione = pD_idPostazione
                                                    messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                                                            tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)
                                                    messaggio = messaggio + " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " + posInizialeInStringa
                                                    messaggio = messaggio + " " + My.Resources.alla_postazione + " " + posFinaleInStringa + " " + My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                    ScriviRigaLog(linea, TipoRigaLog.RIGA_WARNING, messaggio)

                                                End If
                                            End If

                                            ' Also runs when the dialog was skipped because of
                                            ' applicaTutto, so the remembered answer decides
                                            ' whether this item is moved.
                                            If bottoneTrasferimento = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then

                                                ' esegue la stored precedura effettuando il trasferimento fisico dell'oggetto

                                                sPLocale.SPHardwareSposta(NomeServer_internal, NomeDataBase_internal, False, idOrganizzazione,
                                                                          pD_idArea, pD_idSito, pD_idBuilding, pD_idPiano, pD_idLocale, pD_idPostazione,
                                                                          pS_idArea, pS_idSito, pS_idBuilding, pS_idPiano, pS_idLocale, idPostazione, pS_idHardware,
                                                                          nomeAreaScaricoTrasferimento, False)
                                                ' A failed move is shown and logged as an error but
                                                ' is not fatal; the update below still runs with the
                                                ' input position as target.
                                                If sPLocale.ErroreProcedura Then
                                                    MsgBox(sPLocale.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                    messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                                                            tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)
                                                    messaggio = messaggio + " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " + posInizialeInStringa
                                                    messaggio = messaggio + " " + My.Resources.alla_postazione + " " + posFinaleInStringa + " " + My.Resources.a_causa_del_seguente_errore + ": " + sPLocale.DescrizioneErrore
                                                    ScriviRigaLog(linea, TipoRigaLog.RIGA_ERRORE, messaggio)
                                                Else
                                                    messaggio = My.Resources.Trasferimento_oggetto_con + " " + StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                                                            tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)
                                                    messaggio = messaggio + " " + My.Resources.dalla_postazione + " " + posInizialeInStringa
                                                    messaggio = messaggio + " " + My.Resources.alla_postazione + " " + posFinaleInStringa + "."
                                                    ScriviRigaLog(linea, TipoRigaLog.RIGA_INFO, messaggio)
                                                End If

                                            Else
                                                ' Without a transfer, the target goes back to the
                                                ' current position, for the same reason as in the
                                                ' dialog branch above.
                                                pS_idArea = pD_idArea
                                                pS_idSito = pD_idSito
                                                pS_idBuilding = pD_idBuilding
                                                pS_idPiano = pD_idPiano
                                                pS_idLocale = pD_idLocale
                                                pS_idPostazione = pD_idPostazione

                                                messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(descrTipoHardware, descrProduttore, descrModello, numeroSerialeHardware,
                                                                                            tagAssetHardware, nomeNetBiosHardware, indirizzoMacAddress, GUID_NULLO)
                                                messaggio = messaggio + " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " + posInizialeInStringa
                                                messaggio = messaggio + " " + My.Resources.alla_postazione + " " + posFinaleInStringa + " " + My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                ScriviRigaLog(linea, TipoRigaLog.RIGA_WARNING, messaggio)
                                            End If
                                            ' Lets the form process pending window messages after
                                            ' each transfer decision.
                                            Application.DoEvents()

                                        End If

                                    ' "Create only" with an existing item: the skip flag is set
                                    ' and a warning is logged, so the item is not changed.
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO

                                        ' non fare niente -- ossia NON modificare oggetti esistenti
                                        swOggettoCreatoAggiornato = True

                                        If idArea.ToString = GUID_SISTEMA.ToString Then
                                            If idPostazioneSistema.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                messaggio = My.Resources.L_oggetto + " " + descrOrganizzazione + "\" + My.Resources.Carico + "\" + messaggio + " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            Else
                                                messaggio = My.Resources.L_oggetto + " " + descrOrganizzazione + "\" + My.Resources.Scarico + "\" + messaggio + " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                        Else
                                            messaggio = My.Resources.L_oggetto + " " + descrOrganizzazione + "\" + descrArea + "\" + descrSito + "\" + descrBuilding + "\" + descrPiano + "\" + descrLocale + "\" + descrPostazione + "\" + messaggio + " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                        End If
                                        ScriviRigaLog(linea, TipoRigaLog.RIGA_WARNING, messaggio)

                                    Case Else

                                End Select

                            End If

                            ' Writes the item at the pS_ position with the pS_ identifiers; a
                            ' GUID_NULLO hardware id means a new item is created.
                            If Not swOggettoCreatoAggiornato Then
                                ' Ids this import does not read are sent as GUID_NULLO, and texts
                                ' as empty strings. The custom-field element is sent as built at
                                ' the start, with no child values added in this method.
                                sPLocale.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDataBase_internal, False, idOrganizzazione,
                                        pS_idArea, pS_idSito, pS_idBuilding, pS_idPiano, pS_idLocale, pS_idPostazione, pS_idHardware,
                                        idTipoHardware, idProduttore, idModello, False, False, GUID_NULLO,
                                        idCentro, idSubCentro, idSubSubCentro, GUID_NULLO,
                                        idContratto, idPriorità, idCopertura, GUID_NULLO,
                                        GUID_NULLO, idGruppoDiSupporto, idFornitore, stato, dataStato,
                                        dataAcquisizione, costoDiAcquisizione, tipoFornitura, swInStockSilverOwned,
                                        swInEreditaTags, pS_NumeroSeriale, pS_nomeSistema, codiceCentroDiCosto, descrCosto,
                                        numeroDocumento, riferimentoDocumento, quantità, unitàDiMisuraQtà, priorità1,
                                        0, 0, priorità2, pS_indirizzoMAC, collocazioneInterna, "", pS_tagAsset, "",
                                        descrizione1, dataStatoSostituzione, descrizione2, pS_nomeNB, statoSostituzione,
                                        GUID_NULLO, GUID_NULLO, "", GUID_NULLO, "", GUID_NULLO,
                                        "", "", "", "", "", "", DATA_DUMMY, xmlListaCustomFields)

                                ' A failed write is shown, logged and made fatal; the user is then
                                ' asked whether to stop.
                                If sPLocale.ErroreProcedura Then
                                    GrigliaDatiVB.AutoResizeColumns() ' 23/11/2018
                                    MsgBox(sPLocale.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(linea, TipoRigaLog.RIGA_ERRORE, sPLocale.DescrizioneErrore)
                                    swErroreFatale = True
                                End If

                            End If

                        End If

                    Else
                        ' qui è solo il caso particolare in cui le colonne siano vuote e si trova una linea con i
                        ' parametri iniziali vuoti
                        swErroreFatale = False

                        ' genera un messaggio
                        messaggio = My.Resources.Trovato_hardware_con_serial_number_matricola_nome_NetBIOS_e_MAC_address_vuoti_alla_riga + " " + CStr(linea) + ". " + My.Resources.Questo_elemento_non_può_essere_importato_e_non_verrà_quindi_considerato
                        ' A row with no asset tag, NetBIOS name, serial or MAC cannot be matched.
                        ' It is logged as a warning and skipped, and the import goes on.
                        ScriviRigaLog(linea, TipoRigaLog.RIGA_WARNING, messaggio)

                    End If

                End If

                ' legge la riga successiva
                linea = linea + 1
                ' Guards the bar's range. With a header and 2 data rows, Maximum is 3: after the
                ' first row linea becomes 3 and is shown, after the second it becomes 4 and the
                ' bar stays at 3.
                If linea <= ProgressBarCaricamentoDati.Maximum Then
                    ProgressBarCaricamentoDati.Value = linea
                End If
                ' The next row is read before the stop prompt, so if the user continues, the loop
                ' resumes with that row.
                rigaInput = readerIn.ReadLine

                If swErroreFatale Then
                    ' Answering No clears the fatal flag and the import continues with the next
                    ' row. A user interrupt is not cleared here, so it always ends the loop.
                    If MsgBox(My.Resources.Vuoi_terminare_il_caricamento_dei_dati, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        swErroreFatale = False
                    End If
                End If
            End While

            If swInterruzioneUtente Then
                ScriviRigaLog(0, TipoRigaLog.RIGA_ERRORE, My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente)
            End If

            ' 23/11/2018
            GrigliaDatiVB.AutoResizeColumns()

            ' 05/02/2018
            swAggiornamentoInEsecuzione = False

            ' 19/01/2015
            With ProgressBarCaricamentoDati
                ' Hides the progress bar now that the row loop has ended.
                .Visible = False
            End With
            ' Restores the cursor, which each loop iteration had set to the wait cursor.
            FinestraMDIMain_global.Cursor = Cursors.Default

            ' 30/08/2010 chiude le connessioni tradizionali
            connessioneDatabase.Close()
            ' Both connections are closed only on this path, since the import block runs only when
            ' both were opened.
            connessioneDatabase2.Close()

            ' 29/01/2015 reimposta l'albero
            FinestraMDIMain_global.Asset1.Albero.Nodes.Clear()
            With FinestraMDIMain_global
                ' The tree was cleared just above and is reloaded here, so it shows the objects
                ' created or moved by the import.
                ModuloChiaviRegistro.LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(.Asset1, False, False)

                ' The closing message depends on how the loop ended: a user interrupt takes
                ' precedence over a fatal error, and neither means normal completion.
                If Not swInterruzioneUtente Then
                    If Not swErroreFatale Then
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_Numero_di_oggetti_creati_o_aggiornati + ": " + CStr(linea), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_a_causa_di_un_errore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If
                Else
                    MsgBox(My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            End With

        End If

        ' 18/01/2015
        ' chiude il reader se è aperto
        readerIn.Close()

        ' Runs whether or not the import block ran, so the grid is resized and the cursor reset
        ' even after a connection failure.
        GrigliaDatiVB.AutoResizeColumns()
        ' Makes the first two grid columns sortable; if the grid has fewer columns, the exception
        ' is caught and ignored.
        Try
            GrigliaDatiVB.Columns.Item(0).SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Item(1).SortMode = DataGridViewColumnSortMode.Automatic
        Catch ex As Exception

        End Try

        ' rimette il mouse in modalita' normale
        FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub


End Class

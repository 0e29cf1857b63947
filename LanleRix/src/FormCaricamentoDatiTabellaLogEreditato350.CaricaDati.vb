' Imports a delimited text file of workstations and hardware items into the database one row at a
' time, all inside CaricaDati. The file is read once to size the progress bar, two SQL connections
' are opened, and the file is read again with the header skipped, each row being split into 90
' fields by PrimoCampo and TuttoIlResto. For each row it resolves the organization, runs a fixed
' chain of CreaAggiorna steps whose ids feed the later steps, creates or updates the workstation,
' then searches for the hardware item, optionally moves it and writes it. Each database step is
' skipped once SwErroreDurantePassata or SwInterruzioneUtente_internal is set, and every outcome
' goes to ScriviRigaLog.
Imports System.IO
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits FormMDIChildGenerico

#Region "   Metodi di importazione"

#Region "       Caricamento dati da file di testo"
    ''' <summary>
    ''' Has no return value: its results are the database writes, the log lines and the closing
    ''' message box. NomeServer, NomeDataBase, FileBinario_internal,
    ''' NomeFileBinarioCompleto_internal, GrigliaDatiVB and ProgressBarCaricamentoDati_internal are
    ''' used directly, so they must be ready before the call. The answers given in dialogs during
    ''' the run, such as the import option and the various "always" choices, are held in locals.
    ''' They therefore carry from row to row within one call, but a new call starts asking again
    ''' from scratch.
    ''' </summary>
    Public Sub CaricaDati()
        Dim SelCon As New FormSceltaConnessione
        ' Shown once, before the loop, to get the unload area name. That single name is then
        ' passed unchanged to every area, site, building, floor, room and workstation step of the
        ' run, so all rows of one file share it.
        Dim FormScarico As New FormCaricamentoDatiNomeAreaScarico
        ' A new instance is created each time the move question is actually shown. Nothing is kept
        ' inside the dialog between rows. What carries over from row to row is
        ' RispostaDialogTrasferimentoOggetto, SwTrasferimentoSempreVero and PercorsoSpostamento.
        Dim FormTrasferimento As FormCaricamentoDatiDialogTrasferimentoOggetto
        ' Last answer of the move dialog, kept from row to row. Once SwTrasferimentoSempreVero is
        ' set and the dialog is no longer shown, this stored answer alone decides whether later
        ' items found in another workstation are moved. Starting at BUTTON_NON_TRASFERIRE means
        ' that no move happens without a user choice.
        Dim RispostaDialogTrasferimentoOggetto As BottoniDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_NON_TRASFERIRE
        Dim SwAggiornamentoSimileSempreFalso As Boolean = False
        ' Last answer of the similar-object dialog, kept across rows. It is tested again at the
        ' skip check further down, where an answer of BUTTON_SALTA affects only items whose search
        ' state is one of the two similar states.
        Dim RispostaDialogOggettoSimile As BottoniDialogOggettoSimile = BottoniDialogOggettoSimile.BUTTON_AGGIORNA
        ' Only handed to CreaAggiornaPostazione. This method assigns it nowhere except the reset
        ' before the file is read.
        Dim SwAggiornamentoSimileSempreVero As Boolean = False
        Dim SwTrasferimentoSempreVero As Boolean = False
        ' Handed to the move dialog and then to SPHardwareSposta. It is never reset between rows,
        ' so the value it holds carries into every later move of the same run.
        Dim PercorsoSpostamento As String = ""
        ' Per-item result of the import-option check. True means the item is logged as not created
        ' or not updated, and SPHardwareCreaOModifica_ASYNC is not called for it. It is set back
        ' to False before each check.
        Dim SwOggettoNonElaborato As Boolean = False
        Dim RispostaDialogPostazione As BottoniDialogOggettoSimile

        ' Holds two readers in turn: first the counting pass over FileBinario_internal, then the
        ' import pass over NomeFileBinarioCompleto_internal. The Close at the end of the method
        ' acts on whichever reader it refers to at that point.
        Dim FRead As StreamReader
        Dim Riga As String = ""
        Dim Messaggio As String = ""
        Dim NomeAreaScarico As String

        ' Main connection. The organization lookup reader DrLocale runs on it, and that reader
        ' stays open until a missing organization has been created and looked up again. That is
        ' why the second connection below exists.
        Dim CnLocale As SqlConnection
        Dim CmdLocale As SqlCommand
        Dim DrLocale As SqlDataReader
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim InterrogazioneSQL As String = ""
        Dim MessaggioErrorePrimaPassata As String
        Dim SwErroreDurantePrimaPassata As Boolean = False
        Dim MsgBoxRisposta As MsgBoxResult

        ' Second connection, used only for the lookup after an organization has been created. At
        ' that moment DrLocale is still open on CnLocale, and an ADO.NET SqlConnection accepts a
        ' new command while a reader is open only when MARS is enabled. Running that lookup here
        ' avoids depending on that setting.
        Dim CnNuova As SqlConnection
        Dim CmdNuova As SqlCommand
        Dim DrNuova As SqlDataReader
        Dim MessaggioErroreNuova As String = ""

        ' Both dialogs are built once and reused for every row, so the same instances are shown
        ' many times within one run.
        Dim DialogLavorazioneDoppioni As New FormCaricamentoDatiDialogOggettoSimile
        Dim SelezioneTipoImport As New FormCaricamentoDatiSelezioneTipoImport
        ' Defaults to BUTTON_AGGIORNA_E_CREA, which is the option in force while rows only meet
        ' organizations that have to be created. It is replaced only when the user accepts an
        ' existing organization and picks an option. That option then governs the create or update
        ' decision for every later row, including rows of other organizations.
        Dim OpzioneDiImportSelezionata As BottoniDialogTipoImportDaEseguire = BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
        Dim Messaggio2 As String = ""

        ' Empty CustomValues element, created once and passed as the last argument of every
        ' hardware write. Nothing in this method adds content to it, so every item of the run
        ' receives the same object.
        Dim OggetteristicheCustom As New XElement("CustomValues")

        Dim i As Long
        Dim SwErroreDurantePassata As Boolean

        ' OrganizzazioneDestinazione is the id looked up for the current row.
        ' IdOrganizzazioneDestinazione, declared below, is the last organization the user agreed
        ' to import into, and comparing the two decides whether the overwrite question is asked
        ' again. The CreaAggiorna steps and the hardware write use OrganizzazioneDestinazione,
        ' while IdOrganizzazioneDestinazione is also used for the original-location text in the
        ' move message.
        Dim OrganizzazioneDestinazione As Guid
        Dim NomeOrganizzazione As String = ""   'campo passato dal file di input
        Dim IdAreaCaricoCorrente As Guid
        Dim NomeAreaCarico As String = ""       'campo passato dal file di input
        Dim IdSitoCaricoCorrente As Guid
        Dim NomeSito1 As String = ""            'campo passato dal file di input
        Dim IdBuildingCaricoCorrente As Guid
        Dim NomeBuilding1 As String = ""        'campo passato dal file di input
        Dim IdPianoCaricoCorrente As Guid
        Dim NomePiano1 As String = ""           'campo passato dal file di input
        Dim IdStanzaCaricoCorrente As Guid
        Dim NomeRoom1 As String = ""            'campo passato dal file di input
        Dim IdPostazioneEffettivo As Guid
        Dim NomePostazione As String = ""
        Dim IdOrganizzazioneDestinazione As Guid

        ' Each location level has three id sets. The Carico ids are the row's target, copied from
        ' the CaricoCorrente values just before the workstation step. The Oggetto ids are where
        ' the item is finally written. The Originale ids are filled by the different-workstation
        ' searches and used by the move logic.
        Dim IdAreaCarico As Guid
        Dim IdAreaOggetto As Guid
        Dim IdAreaOriginale As Guid
        Dim IdSitoCarico As Guid
        Dim IdSitoOggetto As Guid
        Dim IdSitoOriginale As Guid
        ' Starts True and goes, together with IdSpecificheHardware, to all four searches and to
        ' the hardware write. The write therefore receives whatever these hold after the last
        ' search that ran. Neither is reset between rows.
        Dim OggettoUnivocoNelDatabaseCompleto As Boolean = True
        Dim IdSpecificheHardware As Guid
        Dim IdBuildingCarico As Guid
        Dim IdBuildingOggetto As Guid
        Dim IdBuildingOriginale As Guid
        Dim IdPianoCarico As Guid
        Dim IdPianoOggetto As Guid
        Dim IdPianoOriginale As Guid
        Dim IdStanzaCarico As Guid
        Dim IdStanzaOggetto As Guid
        Dim IdStanzaOriginale As Guid
        Dim IdPostazioneCarico As Guid
        Dim IdPostazioneOggetto As Guid
        Dim IdPostazioneOriginale As Guid
        ' IdOggettoHardware is the item id given to the write, and GUID_NULLO there goes with the
        ' not-found state. IdOggettoEsatto, IdOggettoSimile and IdOggettoDiverso receive the
        ' results of the individual searches. IdOggettoDiverso is shared by both
        ' different-workstation searches.
        Dim IdOggettoHardware As Guid
        Dim IdOggettoSimile As Guid
        Dim IdOggettoDiverso As Guid
        Dim IdOggettoEsatto As Guid

        ' Location texts built only for the move messages; they are never written to the database.
        Dim StringaPosizioneOriginale As String = ""
        Dim StringaPosizioneNuova As String = ""

        ' The ten workstation data fields are read from the file in this order: field 1, then the
        ' workstation name, then fields 3 to 10, then field 2. They are passed to
        ' CreaAggiornaPostazione in numeric order. In the file, the column of DatoPostazione2
        ' therefore comes right after DatoPostazione10, as column 17.
        Dim DatoPostazione1 As String = ""
        Dim DatoPostazione2 As String = ""
        Dim DatoPostazione3 As String = ""
        Dim DatoPostazione4 As String = ""
        Dim DatoPostazione5 As String = ""
        Dim DatoPostazione6 As String = ""
        Dim DatoPostazione7 As String = ""
        Dim DatoPostazione8 As String = ""
        Dim DatoPostazione9 As String = ""
        Dim DatoPostazione10 As String = ""
        ' Workstation-level flags from columns 21 and 22. The item-level SwNonRiparabile and
        ' SwObsoleto come from columns 58 and 59 and go to the hardware write instead.
        Dim SwNonRiparabileDiversoDa0Per0 As Boolean
        Dim SwObsoletoDiversoDa0Per0 As Boolean

        ' The guarantee supplier, contract, priority and coverage are attached to the workstation.
        ' The Lavorazione set further down is resolved the same way, but its ids go to the
        ' hardware write.
        Dim IdFornitoreGaranzia As Guid
        Dim NomeFornitore As String = ""
        Dim IdContrattoGaranzia As Guid
        Dim NomeContratto As String = ""
        Dim IdCoperturaGaranzia As Guid
        Dim NomeCopertura As String = ""
        Dim IdPrioritàGaranzia As Guid
        Dim NomePriorità As String = ""
        Dim IdTipoGruppoSupportoLavorazione1 As Guid
        Dim NomeTipoGruppoSupportoLavorazione1 As String = ""
        Dim IdTipoGruppoSupportoLavorazione2 As Guid
        Dim NomeTipoGruppoSupportoLavorazione2 As String = ""
        Dim IdGruppoSupportoLavorazione As Guid
        Dim NomeGruppoSupportoLavorazione As String = ""
        Dim NotePostazione As String = ""

        ' Starts at OGGETTO_NON_TROVATO and is set again before each item search, so a state from
        ' the previous row is not reused for the next one.
        Dim StatoRicercaHw As StatoRicercaOggettoHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

        ' Copies of the identifiers, handed to the similar-object searches. The file values stay
        ' in the plain variables. The copies are what the dialog text presents as the similar
        ' stored object.
        Dim SerialNumberModificato As String = ""
        Dim MatricolaModificata As String
        Dim CampoCodiceIdentificativoModificato As String = ""
        Dim ParteCodiceIdentificativoModificata As String = ""
        Dim NomeOggettoHardwareModificato As String = ""
        Dim IdDocumentoInventarioModificato As Guid
        Dim NetBIOSNameModificato As String = ""
        Dim MediaAddressingControlModificato As String = ""

        ' Identifiers as read from the file. SerialNumber, Matricola and CampoCodiceIdentificativo
        ' are cut to 50 characters when read, and NomeOggettoHardware to 15.
        Dim SerialNumber As String = ""
        Dim Matricola As String = ""
        Dim CampoCodiceIdentificativo As String = ""
        Dim ParteCodiceIdentificativo As String = ""
        Dim NomeOggettoHardware As String = ""
        Dim IdDocumentoInventarioIn As Guid

        ' Values actually written for the item. Every search branch and the BUTTON_CREA branch
        ' copy them from the file values, so in this method they never come from the database.
        Dim SerialNumberCorrente As String = ""
        Dim CampoCodiceIdentificativoCorrente As String = ""
        Dim ParteCodiceIdentificativoCorrente As String = ""
        Dim NomeOggettoHardwareCorrente As String = ""
        Dim IdDocumentoInventarioCorrente As Guid

        Dim IdTipoHardware As Guid
        Dim NomeTipoHardware As String = ""
        Dim IdProduttoreHardware As Guid
        Dim NomeProduttoreHardware As String = ""
        Dim IdModelloHardware As Guid
        Dim NomeModelloHardware As String = ""
        Dim CodiceModelloHardware As String = ""
        Dim NoteModelloHardware As String = ""

        ' The Corrente cost ids belong to the workstation and come from columns 18 to 20. The
        ' Scarico ids come from columns 42 to 44, go to the hardware write, and are compared with
        ' the Corrente ones to set SwPosizioniUguali.
        Dim IdCentroSupportoCorrente As Guid
        Dim NomeCC As String = ""
        Dim IdContoSupportoCorrente As Guid
        Dim NomeSW As String = ""
        Dim IdSubContoSupportoCorrente As Guid
        Dim NomeSSW As String = ""
        Dim IdCentroSupportoScarico As Guid
        Dim NomeCentroCostoLavorazione As String = ""
        Dim IdContoSupportoScarico As Guid
        Dim NomeContoCostoLavorazione As String = ""
        Dim IdSubContoSupportoScarico As Guid
        Dim NomeSubContoCostoLavorazione As String = ""

        Dim SwPosizioniUguali As Boolean = True

        Dim IdFornitoreLavorazione As Guid
        Dim NomeFornitoreLavorazione As String = ""
        Dim IdContrattoLavorazione As Guid
        Dim NomeContrattoLavorazione As String = ""
        Dim IdCoperturaLavorazione As Guid
        Dim NomeCoperturaLavorazione As String = ""
        Dim IdPrioritàLavorazione As Guid
        Dim NomePrioritàLavorazione As String = ""

        ' Support group ids and hardware supplier id for the item. They are kept separate from the
        ' Lavorazione support group ids, which go to the workstation.
        Dim IdTipoGruppoSupportoCorrente1 As Guid
        Dim NomeTipoGruppoSupportoCorrente1 As String = ""
        Dim IdTipoGruppoSupportoCorrente2 As Guid
        Dim NomeTipoGruppoSupportoCorrente2 As String = ""
        Dim IdGruppoSupportoCorrente As Guid
        Dim NomeGruppoSupportoCorrente As String = ""

        Dim IdFornitoreHardware As Guid
        Dim NomeFornitoreHardware As String = ""

        Dim IdFlag1OggettoHw As Guid
        Dim NomeFlag1Oggettohw As String = ""
        Dim NoteFlag1Oggettohw As String
        Dim IdFlag2OggettoHw As Guid
        Dim NomeFlag2Oggettohw As String = ""
        Dim NoteFlag2Oggettohw As String = ""
        Dim IdFlag3OggettoHw As Guid
        Dim NomeFlag3Oggettohw As String = ""
        Dim NoteFlag3Oggettohw As String = ""

        Dim IdFlag1Postazione As Guid
        Dim NomeFlag1Postazione As String = ""
        Dim NoteFlag1Postazione As String = ""
        Dim IdFlag2Postazione As Guid
        Dim NomeFlag2Postazione As String = ""
        Dim NoteFlag2Postazione As String = ""
        Dim IdFlag3Postazione As Guid
        Dim NomeFlag3Postazione As String = ""
        Dim NoteFlag3Postazione As String = ""

        Dim NumeroDocumentoConsegna As String = ""
        Dim DataDiConsegna As Date
        Dim ScadenzaGaranzia As Date
        ' Stored as a Byte, so the file value must round into the range 0 to 255 for CByte.
        Dim TipoInstallazione As Byte
        Dim NoteNonRiparabile As String = ""
        Dim SwNonRiparabile As Boolean
        Dim SwObsoleto As Boolean
        Dim IPAddress As String = ""
        Dim SubnetMask As String = ""
        Dim DefaultGateway As String = ""
        Dim ServerDNS As String = ""
        Dim NumeroItem As Long
        Dim NomeHost As String = ""
        Dim ValoreNumerico1 As Short
        Dim ValoreNumerico2 As Short
        Dim ValoreNumerico3 As Short
        Dim ValoreNumerico4 As Short
        Dim StatoDocumentoInventarioStringaIn As String = ""
        Dim DataVerificaFisicaIn As Date
        Dim LetteraAulaIn As String = ""
        Dim NetBIOSName As String = ""
        Dim MediaAddressingControl As String = ""
        Dim NomeAulaIn As String = ""
        Dim LetteraFilaIn As String = ""
        Dim LetteraColonnaIn As String = ""
        Dim NoteOggettoHardware As String = ""

        ' Reset the "always" answers so that each call starts by showing the dialogs again.
        SwTrasferimentoSempreVero = False
        SwAggiornamentoSimileSempreFalso = False
        SwAggiornamentoSimileSempreVero = False

        SwErroreDurantePassata = False 'Variabile che informa il ciclo successivo della presenza di errori nella fase di dichiarazione parametri caricati dal file di testo

        ' Form-level stop flag, cleared here so that a stop left over from an earlier run does not
        ' end this one at the first check.
        SwInterruzioneUtente_internal = False
        IdOrganizzazioneDestinazione = GUID_NULLO 'Inizializzo a un valore vuoto e non corretto

        'Conteggio delle righe del file di input
        FRead = New StreamReader(FileBinario_internal)
        ' Lets the window process pending messages before the counting pass starts.
        Application.DoEvents()
        ' Counting pass. The first ReadLine is not counted, but the loop also counts the final
        ' ReadLine that returns Nothing, so i ends equal to the number of lines. A header plus
        ' three data rows gives i = 4, and an empty file gives 0.
        i = 0
        Riga = FRead.ReadLine
        Do While Riga IsNot Nothing
            Riga = FRead.ReadLine
            i += 1
        Loop
        ' Maximum includes the header line. The import pass starts its counter at 2 and stops
        ' updating Value once the counter goes past this maximum.
        ProgressBarCaricamentoDati_internal.Maximum = CInt(i)
        FRead.Close()

        'Connessione al database
        CnLocale = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
        ' Both connections are attempted even if the first one fails. Either failure sets
        ' SwErrore, and the whole import block below is then skipped. Only the closing grid and
        ' cursor steps run, and this method shows no message for the failure.
        Try
            CnLocale.Open()
        Catch exc As Exception
            SwErrore = True
            MessaggioErrore = exc.Message
        End Try

        CnNuova = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
        Try
            CnNuova.Open()
        Catch exc As Exception
            SwErrore = True
            MessaggioErroreNuova = exc.Message
        End Try

        If Not SwErrore Then

            'Visualizzazione della progress bar
            ProgressBarCaricamentoDati_internal.Value = 0
            ' The bar is shown only for the import pass and is hidden again after the loop.
            ProgressBarCaricamentoDati_internal.Visible = True

            'Apertura dell'AreaDiScarico
            SwAggiornamentoInEsecuzione_internal = True

            ' Asks for the unload area name, with the Scarico resource as the proposed text. The
            ' answer is not checked here and is passed as is to the location steps. The form-level
            ' SwAggiornamentoInEsecuzione_internal, set just above, stays True until the loop has
            ' ended.
            NomeAreaScarico = FormScarico.ShowDialogConDati(My.Resources.Scarico)
            Application.DoEvents()
            ' The second read uses NomeFileBinarioCompleto_internal with Encoding.Default. Because
            ' detectEncodingFromByteOrderMarks is True, a UTF-8 or UTF-16 byte order mark at the
            ' start of the file overrides that default.
            FRead = New StreamReader(NomeFileBinarioCompleto_internal, System.Text.Encoding.Default, True)
            i = 1

            Riga = FRead.ReadLine
            If Riga IsNot Nothing Then
                Riga = FRead.ReadLine 'Elimino la prima riga (Intestazione)
            End If
            i = 2

            ' The log header must be written before the first log row. Row number 0 marks messages
            ' that belong to the run as a whole rather than to a file line.
            ScriviIntestazioneLog()
            Messaggio = My.Resources.Inizio_caricamento_dati_nel_database & " " & NomeServer & "\" & NomeDataBase
            ScriviRigaLog(0, TipoRigaLog.RIGA_INFO, Messaggio)

            ' Runs until end of file, until an error the user chose not to ignore, or until a user
            ' stop. And is the non-short-circuit operator here, but all three operands are plain
            ' flag tests, so evaluating all of them has no side effect.
            Do While Riga IsNot Nothing And Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal
                ' Set at the start of each row. It goes back to Default after the loop and again
                ' at the end of the method.
                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                'Lettura dei campi della riga corrente
                NomeOrganizzazione = PrimoCampo(Riga)
                Riga = TuttoIlResto(Riga)

                NomeAreaCarico = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeSito1 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeBuilding1 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomePiano1 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeRoom1 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione1 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomePostazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione3 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione4 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione5 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione6 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione7 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione8 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione9 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione10 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DatoPostazione2 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Columns 18 to 20 hold the workstation's cost names at three levels. They are
                ' resolved later by the Corrente cost steps.
                NomeCC = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeSW = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeSSW = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Columns 21 and 22 become True only when Val of the text, rounded by CInt, is
                ' exactly 1. Val stops at the first non-numeric character, so "1" and "1abc" both
                ' give 1. "0.6" rounds up to 1 and gives True, while "1.5" rounds to 2 under
                ' banker's rounding and gives False. An empty or non-numeric field gives False.
                If Trim(PrimoCampo(Riga)) = "" Then
                    SwNonRiparabileDiversoDa0Per0 = False
                ElseIf CInt(Val(Trim(PrimoCampo(Riga)))) = 1 Then
                    SwNonRiparabileDiversoDa0Per0 = True
                Else
                    SwNonRiparabileDiversoDa0Per0 = False
                End If
                Riga = TuttoIlResto(Riga)

                If Trim(PrimoCampo(Riga)) = "" Then
                    SwObsoletoDiversoDa0Per0 = False
                ElseIf CInt(Val(Trim(PrimoCampo(Riga)))) = 1 Then
                    SwObsoletoDiversoDa0Per0 = True
                Else
                    SwObsoletoDiversoDa0Per0 = False
                End If
                Riga = TuttoIlResto(Riga)

                ' Columns 23 to 26 hold the guarantee supplier, contract, priority and coverage
                ' names for the workstation, read in that order.
                NomeFornitore = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeContratto = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomePriorità = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeCopertura = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                ' Columns 27 to 29 give the workstation's support group chain: type 1, type 2,
                ' then the group itself.
                NomeTipoGruppoSupportoLavorazione1 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeTipoGruppoSupportoLavorazione2 = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeGruppoSupportoLavorazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Columns 30 to 35 are three name and note pairs for the workstation flags. Only
                ' the names are resolved to ids; the notes go straight to CreaAggiornaPostazione.
                NomeFlag1Postazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NoteFlag1Postazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeFlag2Postazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NoteFlag2Postazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeFlag3Postazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NoteFlag3Postazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NotePostazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Columns 37 to 41 describe the hardware catalogue entry: type, manufacturer,
                ' model name, model code and model note.
                NomeTipoHardware = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeProduttoreHardware = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeModelloHardware = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                CodiceModelloHardware = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NoteModelloHardware = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Columns 42 to 52 hold the item's own values. Columns 42 to 44 are the cost
                ' names, 45 to 48 the supplier, contract, priority and coverage, 49 to 51 the
                ' support groups, and 52 the hardware supplier.
                NomeCentroCostoLavorazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeContoCostoLavorazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeSubContoCostoLavorazione = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeFornitoreLavorazione = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeContrattoLavorazione = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomePrioritàLavorazione = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeCoperturaLavorazione = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeTipoGruppoSupportoCorrente1 = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeTipoGruppoSupportoCorrente2 = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeGruppoSupportoCorrente = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NomeFornitoreHardware = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                NumeroDocumentoConsegna = PrimoCampo(Riga).Trim
                Riga = TuttoIlResto(Riga)

                ' An empty or unparseable date makes CDate throw, and the field falls back to
                ' DATA_DUMMY. CDate parses using the current culture, so the day and month order
                ' depends on the machine's regional settings.
                Try
                    DataDiConsegna = CDate(PrimoCampo(Riga).Trim)
                Catch exc As Exception
                    DataDiConsegna = DATA_DUMMY
                End Try
                Riga = TuttoIlResto(Riga)

                Try
                    ScadenzaGaranzia = CDate(PrimoCampo(Riga).Trim)
                Catch exc As Exception
                    ScadenzaGaranzia = DATA_DUMMY
                End Try
                Riga = TuttoIlResto(Riga)

                ' Val returns 0 for an empty or non-numeric field, so a blank column gives 0.
                ' CByte then rounds half to even, so "2.5" becomes 2 and "3.5" becomes 4.
                TipoInstallazione = CByte(Val(Trim(PrimoCampo(Riga))))
                Riga = TuttoIlResto(Riga)

                NoteNonRiparabile = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Columns 58 and 59 use the same "exactly 1 after rounding" rule as columns 21 and
                ' 22, but they set the item flags that go to the hardware write.
                If Trim(PrimoCampo(Riga)) = "" Then
                    SwNonRiparabile = False
                ElseIf CInt(Val(Trim(PrimoCampo(Riga)))) = 1 Then
                    SwNonRiparabile = True
                Else
                    SwNonRiparabile = False
                End If
                Riga = TuttoIlResto(Riga)

                If Trim(PrimoCampo(Riga)) = "" Then
                    SwObsoleto = False
                ElseIf CInt(Val(Trim(PrimoCampo(Riga)))) = 1 Then
                    SwObsoleto = True
                Else
                    SwObsoleto = False
                End If
                Riga = TuttoIlResto(Riga)

                ' Column 60. This identifier goes to the searches and to the write, but it is not
                ' one of the identifiers whose presence decides whether the item is imported at
                ' all.
                ParteCodiceIdentificativo = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Column 61, cut to its first 15 characters after trimming. A 20-character name
                ' keeps only its first 15 characters, and the shortened name is what is searched
                ' for and written.
                NomeOggettoHardware = Strings.Left(Trim(PrimoCampo(Riga)), 15)
                Riga = TuttoIlResto(Riga)

                IPAddress = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                SubnetMask = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                DefaultGateway = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ServerDNS = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Val reads the leading number, so "12abc" gives 12 and an empty field gives 0.
                ' CLng then rounds away any fraction.
                NumeroItem = CLng(Val(Trim(PrimoCampo(Riga))))
                Riga = TuttoIlResto(Riga)

                NomeHost = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Columns 68 to 70 fall back to 0 when CShort overflows. For example, "40000" is
                ' outside -32768 to 32767, so the conversion throws and the value becomes 0, while
                ' "-5" stays -5.
                Try
                    ValoreNumerico1 = CShort(Val(Trim(PrimoCampo(Riga))))
                Catch exc As Exception
                    ValoreNumerico1 = 0
                End Try
                Riga = TuttoIlResto(Riga)

                Try
                    ValoreNumerico2 = CShort(Val(Trim(PrimoCampo(Riga))))
                Catch exc As Exception
                    ValoreNumerico2 = 0
                End Try
                Riga = TuttoIlResto(Riga)

                Try
                    ValoreNumerico3 = CShort(Val(Trim(PrimoCampo(Riga))))
                Catch exc As Exception
                    ValoreNumerico3 = 0
                End Try
                Riga = TuttoIlResto(Riga)

                ValoreNumerico4 = CShort(Val(Trim(PrimoCampo(Riga))))
                Riga = TuttoIlResto(Riga)

                ' Columns 72 to 74 are cut to 50 characters after trimming. The cut values are
                ' used both for the searches and for the write.
                SerialNumber = Strings.Left(Trim(PrimoCampo(Riga)), 50)
                Riga = TuttoIlResto(Riga)

                Matricola = Strings.Left(Trim(PrimoCampo(Riga)), 50)
                Riga = TuttoIlResto(Riga)

                CampoCodiceIdentificativo = Strings.Left(Trim(PrimoCampo(Riga)), 50)
                Riga = TuttoIlResto(Riga)

                ' Column 75 must be a GUID in a format that New Guid accepts. An empty or
                ' malformed value throws and is replaced by GUID_NULLO, which the presence check
                ' further down treats as no document id.
                Try
                    IdDocumentoInventarioIn = New Guid(PrimoCampo(Riga).Trim)
                Catch exc As Exception
                    IdDocumentoInventarioIn = GUID_NULLO
                End Try
                Riga = TuttoIlResto(Riga)

                StatoDocumentoInventarioStringaIn = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                Try
                    ' Same fallback as for the delivery dates: an empty or unparseable value
                    ' becomes DATA_DUMMY.
                    DataVerificaFisicaIn = CDate(Trim(PrimoCampo(Riga)))
                Catch exc As Exception
                    DataVerificaFisicaIn = DATA_DUMMY
                End Try
                Riga = TuttoIlResto(Riga)

                LetteraAulaIn = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NetBIOSName = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                MediaAddressingControl = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeAulaIn = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                LetteraFilaIn = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                LetteraColonnaIn = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeFlag1Oggettohw = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NoteFlag1Oggettohw = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeFlag2Oggettohw = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NoteFlag2Oggettohw = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NomeFlag3Oggettohw = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                NoteFlag3Oggettohw = Trim(PrimoCampo(Riga))
                Riga = TuttoIlResto(Riga)

                ' Column 90, the last one read. Nothing further is taken from Riga, and Riga is
                ' replaced by the next file line at the end of the row, so any text after this
                ' column is ignored.
                NoteOggettoHardware = Trim(PrimoCampo(Riga))

                ' A blank or space-only organization name makes the row an error. The message is
                ' shown and logged with the line number, SwErroreDurantePassata stops every later
                ' step of the row, and the end-of-row question decides whether the run goes on.
                If Trim(NomeOrganizzazione) = "" Then
                    MessaggioErrorePrimaPassata = My.Resources.Trovata_organizzazione_con_descrizione_nulla_alla_riga & " " & i & ". " &
                            My.Resources.Impossibile_proseguire_Controllare_il_formato_ed_il_contenuto_del_file_di_importazione
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(MessaggioErrorePrimaPassata, vbCritical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(i, TipoRigaLog.RIGA_ERRORE, MessaggioErrorePrimaPassata)
                    SwErroreDurantePassata = True

                Else
                    If SwErroreDurantePrimaPassata Then
                        SwErroreDurantePrimaPassata = False
                    End If

                    'Creazione interrogazione verso il database
                    InterrogazioneSQL = "Select SIDOrganizzazione"
                    InterrogazioneSQL = InterrogazioneSQL & " from Organizzazioni"
                    InterrogazioneSQL = InterrogazioneSQL & " where DescrizioneOrganizzazione = @DescrizioneOrganizzazione"

                    'Interrogazione verso il database
                    CmdLocale = New SqlCommand(InterrogazioneSQL, CnLocale)
                    CmdLocale.Parameters.AddWithValue("@DescrizioneOrganizzazione", NomeOrganizzazione)
                    Try
                        ' A failed query sets SwErrore. The row then goes to the logging branch at
                        ' the end of this block instead of reading a result.
                        DrLocale = CmdLocale.ExecuteReader
                    Catch exc As Exception
                        SwErrore = True
                        MessaggioErrore = exc.Message
                    End Try
                    If Not SwErrore Then
                        With DrLocale
                            ' Only the first returned row is read. If several organizations share
                            ' this description, the first one the server returns is used.
                            If .HasRows Then
                                .Read()
                                OrganizzazioneDestinazione = .GetGuid(0)
                                ' The question is asked only when the found id differs from the
                                ' organization last accepted. Take rows A, A, B for existing
                                ' organizations. Once the user accepts A,
                                ' IdOrganizzazioneDestinazione becomes A's id, so the second A row
                                ' passes silently and the B row asks again. A later return to A
                                ' asks once more.
                                If OrganizzazioneDestinazione <> IdOrganizzazioneDestinazione Then
                                    'L'organizzazione destinazione è presente nella tabella delle organizzazioni
                                    'Chiedo all'utente se vuole proseguire con i dati noti
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBoxRisposta = MsgBox(My.Resources.Attenzione_l_organizzazione & " '" & NomeOrganizzazione & "' " &
                                                            My.Resources.esiste_già_Continuando_con_l_importazione_i_suoi_elementi_potrebbero_essere_sovrascritti_Vuoi_proseguire,
                                                            vbYesNo Or vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ' No stops the run. Both flags are set, every later step of
                                    ' this row is skipped, and the loop ends after the end-of-row
                                    ' question.
                                    If MsgBoxRisposta = MsgBoxResult.No Then
                                        SwErroreDurantePassata = True
                                        SwInterruzioneUtente_internal = True
                                    Else
                                        ' Yes leads to the import-option dialog, whose answer
                                        ' replaces OpzioneDiImportSelezionata for the rest of the
                                        ' run. Only an answer other than cancel records this
                                        ' organization as accepted. Cancel ends the run in the
                                        ' same way as No.
                                        OpzioneDiImportSelezionata = SelezioneTipoImport.ShowDialogConDati
                                        If OpzioneDiImportSelezionata <> BottoniDialogTipoImportDaEseguire.BUTTON_ANNULLA_AZIONE Then
                                            IdOrganizzazioneDestinazione = OrganizzazioneDestinazione
                                        Else
                                            SwErroreDurantePassata = True
                                            SwInterruzioneUtente_internal = True
                                        End If
                                    End If
                                End If
                            Else
                                'Organizzazione destinazione non presente nella tabella delle organizzazioni:
                                'viene creata
                                Messaggio = My.Resources.Creazione_organizzazione & " " &
                                            "" & NomeOrganizzazione & "."
                                ScriviRigaLog(i, TipoRigaLog.RIGA_INFO, Messaggio)
                                ' Creates the organization with default names taken from
                                ' resources: cost centre, problem type, two support group types,
                                ' support group, supplier, contract, priority, coverage, the
                                ' ticket-related names and the flag type, plus the literal ST. The
                                ' leading Boolean and GUID_NULLO are passed as they stand. Success
                                ' is read afterwards from ErroreProcedura.
                                LogiXSP_internal.SPOrganizzazioneCreaOModifica(NomeServer, NomeDataBase, False, GUID_NULLO, NomeOrganizzazione, My.Resources.Centro_di_costo_non_definito,
                                                      My.Resources.Tipo_di_problema_non_definito,
                                                      My.Resources.Tipo_di_gruppo_di_supporto_predefinito, My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                      My.Resources.Gruppo_di_supporto_predefinito, My.Resources.Fornitore_predefinito, My.Resources.Contratto_predefinito,
                                                      My.Resources.Priorità_predefinita, My.Resources.Copertura_predefinita,
                                                      "ST", My.Resources.Ticket_di_supporto, My.Resources.Sospensione_amministrativa,
                                                      My.Resources.Sospensione_per_riapertura_ticket, My.Resources.Tipo_di_flag_non_definito)
                                ' A stored-procedure error is shown, logged with the line number,
                                ' and marks the row as failed.
                                If LogiXSP_internal.ErroreProcedura Then
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(LogiXSP_internal.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(i, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                                    SwErroreDurantePassata = True
                                End If
                                ' After a successful creation, the same parameterized query runs
                                ' again on CnNuova to get the new id. If it still returns no row,
                                ' the row fails without a message of its own.
                                If Not SwErroreDurantePassata Then
                                    'Rieseguo l'interrogazione verso il database
                                    CmdNuova = New SqlCommand(InterrogazioneSQL, CnNuova)
                                    CmdNuova.Parameters.AddWithValue("@DescrizioneOrganizzazione", NomeOrganizzazione)
                                    Try
                                        DrNuova = CmdNuova.ExecuteReader
                                    Catch exc As Exception
                                        SwErrore = True
                                        MessaggioErroreNuova = exc.Message
                                    End Try
                                    If Not SwErrore Then
                                        With DrNuova
                                            If .HasRows Then
                                                .Read()
                                                OrganizzazioneDestinazione = .GetGuid(0)
                                                ' Setting both ids to the new organization matters
                                                ' for the following rows that name it. They take the
                                                ' existing-organization path, but they are not asked
                                                ' the overwrite question because the found id now
                                                ' equals the accepted one.
                                                IdOrganizzazioneDestinazione = OrganizzazioneDestinazione
                                            Else
                                                'Non riesco a creare l'organizzazione. Impossibile proseguire
                                                SwErroreDurantePassata = True
                                            End If
                                            ' Closing DrNuova frees CnNuova for the next
                                            ' organization created in this run.
                                            .Close()
                                        End With
                                    Else
                                        GrigliaDatiVB.AutoResizeColumns()
                                        MsgBox(MessaggioErroreNuova, vbCritical, My.Resources.Attenzione)
                                        Application.DoEvents()
                                        ScriviRigaLog(i, TipoRigaLog.RIGA_ERRORE, MessaggioErroreNuova)
                                        SwErroreDurantePassata = True
                                    End If
                                Else
                                    ' Reached when creation was reported as failed. The
                                    ' procedure's error text is included in the message, which is
                                    ' shown and logged.
                                    Messaggio = My.Resources.Errori_durante_la_creazione_dell_organizzazione & " " & NomeOrganizzazione & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & LogiXSP_internal.DescrizioneErrore & "."

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Messaggio, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(i, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                    SwErroreDurantePassata = True
                                End If
                            End If
                            ' DrLocale is closed on every path that reads it, so CnLocale is free
                            ' for the next row's lookup.
                            .Close()
                        End With
                    Else
                        ' The lookup itself failed. The exception text saved above is logged, and
                        ' the row fails.
                        SwErroreDurantePassata = True
                        ScriviRigaLog(i, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                    End If
                End If

                'Elaborazione dell'AreaDiCarico
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    ' Location chain: area, site, building, floor and room run in this order, and
                    ' each receives the ids and names of the levels above it, so the order must
                    ' stay parent first. Each step returns True on success, and its negation
                    ' becomes the row's error flag. NomeAreaScarico goes to each of them.
                    SwErroreDurantePassata = Not CreaAggiornaArea(CInt(i), NomeAreaScarico, OrganizzazioneDestinazione, NomeOrganizzazione, IdAreaCaricoCorrente, NomeAreaCarico)
                End If

                'Elaborazione del Sito
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaSito(CInt(i), NomeAreaScarico, OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                  IdAreaCaricoCorrente, NomeAreaCarico, IdSitoCaricoCorrente, NomeSito1)
                End If

                'Elaborazione del Building
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaBuilding(CInt(i), NomeAreaScarico, OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                  IdAreaCaricoCorrente, NomeAreaCarico, IdSitoCaricoCorrente, NomeSito1,
                                                                  IdBuildingCaricoCorrente, NomeBuilding1)
                End If

                'Elaborazione del Piano
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaPiano(CInt(i), NomeAreaScarico, OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                  IdAreaCaricoCorrente, NomeAreaCarico, IdSitoCaricoCorrente, NomeSito1,
                                                                  IdBuildingCaricoCorrente, NomeBuilding1,
                                                                  IdPianoCaricoCorrente, NomePiano1)
                End If

                'Elaborazione della Room
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaRoom(CInt(i), NomeAreaScarico, OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                  IdAreaCaricoCorrente, NomeAreaCarico, IdSitoCaricoCorrente, NomeSito1,
                                                                  IdBuildingCaricoCorrente, NomeBuilding1,
                                                                  IdPianoCaricoCorrente, NomePiano1,
                                                                  IdStanzaCaricoCorrente, NomeRoom1)
                End If

                ' Workstation cost path from columns 18 to 20, resolved top down. The sub level
                ' receives the centre id, and the sub-sub level receives both the centre id and
                ' the sub-level id.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Verifico l'esistenza del centro di costo all'interno del database, se non esiste lo creo
                    SwErroreDurantePassata = Not CreaAggiornaCentroCosto(CInt(i),
                                                                         OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                         IdCentroSupportoCorrente, NomeCC)

                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Verifico l'esistenza del centro subcosto all'interno del database, se non esiste lo creo
                    SwErroreDurantePassata = Not CreaAggiornaCentroSubCosto(CInt(i),
                                                                         OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                         IdCentroSupportoCorrente, NomeCC,
                                                                         IdContoSupportoCorrente, NomeSW)

                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Verifico l'esistenza del centro subsubcosto all'interno del database, se non esiste lo creo
                    SwErroreDurantePassata = Not CreaAggiornaCentroSubSubCosto(CInt(i),
                                                                         OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                         IdCentroSupportoCorrente, NomeCC,
                                                                         IdContoSupportoCorrente, NomeSW,
                                                                         IdSubContoSupportoCorrente, NomeSSW)

                End If

                ' Guarantee chain. The supplier id is passed to the contract step, and both ids
                ' are passed to the priority and coverage steps, so these four calls must keep
                ' this order.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Elaborazione del Fornitore
                    SwErroreDurantePassata = Not CreaAggiornaFornitore(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdFornitoreGaranzia, NomeFornitore)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Elaborazione del Contratto
                    SwErroreDurantePassata = Not CreaAggiornaContratto(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdFornitoreGaranzia, IdContrattoGaranzia, NomeContratto)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Elaborazione della Priorità
                    SwErroreDurantePassata = Not CreaAggiornaPriorità(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdFornitoreGaranzia, IdContrattoGaranzia, NomeContratto,
                                                                   IdPrioritàGaranzia, NomePriorità)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Elaborazione della Copertura
                    SwErroreDurantePassata = Not CreaAggiornaCopertura(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdFornitoreGaranzia, IdContrattoGaranzia, NomeContratto,
                                                                   IdCoperturaGaranzia, NomeCopertura)

                End If

                ' Workstation support groups: type 1 first, then type 2 with type 1 as its parent,
                ' then the group with both types.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaTipoGruppoSupporto1(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdTipoGruppoSupportoLavorazione1, NomeTipoGruppoSupportoLavorazione1)

                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaTipoGruppoSupporto2(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdTipoGruppoSupportoLavorazione1, NomeTipoGruppoSupportoLavorazione1,
                                                                   IdTipoGruppoSupportoLavorazione2, NomeTipoGruppoSupportoLavorazione2)

                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaGruppoSupporto(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdTipoGruppoSupportoLavorazione1, NomeTipoGruppoSupportoLavorazione1,
                                                                   IdTipoGruppoSupportoLavorazione2, NomeTipoGruppoSupportoLavorazione2,
                                                                   IdGruppoSupportoLavorazione, NomeGruppoSupportoLavorazione)

                End If

                ' Each workstation flag name is resolved to its own id. The three flags do not
                ' depend on each other.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFlag1Postazione(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                       IdFlag1Postazione, NomeFlag1Postazione)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFlag2Postazione(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                       IdFlag2Postazione, NomeFlag2Postazione)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFlag3Postazione(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                       IdFlag3Postazione, NomeFlag3Postazione)
                End If

                ' Hardware catalogue chain: the type first, then the manufacturer under the type,
                ' then the model under both, together with its code and note.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaTipoHardware(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                           IdTipoHardware, NomeTipoHardware)

                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaProduttoreHardware(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                                IdTipoHardware, NomeTipoHardware,
                                                                                IdProduttoreHardware, NomeProduttoreHardware)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaModelloHardware(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                                IdTipoHardware, NomeTipoHardware,
                                                                                IdProduttoreHardware, NomeProduttoreHardware, IdModelloHardware, NomeModelloHardware,
                                                                                CodiceModelloHardware, NoteModelloHardware)
                End If

                ' Same three-level cost chain as above, but for columns 42 to 44. It fills the
                ' Scarico ids that the hardware write uses.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Verifica dell'esistenza di un centro di costo sullo scarico
                    SwErroreDurantePassata = Not CreaAggiornaCentroCosto(CInt(i),
                                                                    OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                    IdCentroSupportoScarico, NomeCentroCostoLavorazione)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Verifica dell'esistenza di un centro subcosto sullo scarico
                    SwErroreDurantePassata = Not CreaAggiornaCentroSubCosto(CInt(i),
                                                                    OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                    IdCentroSupportoScarico, NomeCentroCostoLavorazione,
                                                                    IdContoSupportoScarico, NomeContoCostoLavorazione)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    'Verifica dell'esistenza di un centro subsubcosto sullo scarico
                    SwErroreDurantePassata = Not CreaAggiornaCentroSubSubCosto(CInt(i),
                                                                    OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                    IdCentroSupportoScarico, NomeCentroCostoLavorazione,
                                                                    IdContoSupportoScarico, NomeContoCostoLavorazione,
                                                                    IdSubContoSupportoScarico, NomeSubContoCostoLavorazione)
                End If

                ' Item supplier chain from columns 45 to 48. It runs in the same order as the
                ' guarantee chain but fills the Lavorazione ids, which go to the hardware write.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFornitore(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                       IdFornitoreLavorazione, NomeFornitoreLavorazione)
                End If


                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFornitore(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                       IdFornitoreLavorazione, NomeFornitoreLavorazione)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaContratto(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdFornitoreLavorazione, IdContrattoLavorazione, NomeContrattoLavorazione)
                End If


                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaPriorità(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdFornitoreLavorazione, IdContrattoLavorazione, NomeContrattoLavorazione,
                                                                   IdPrioritàLavorazione, NomePrioritàLavorazione)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaCopertura(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdFornitoreLavorazione, IdContrattoLavorazione, NomeContrattoLavorazione,
                                                                   IdCoperturaLavorazione, NomeCoperturaLavorazione)
                End If

                ' Item support groups from columns 49 to 51, resolved like the workstation ones
                ' but into the Corrente ids.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaTipoGruppoSupporto1(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdTipoGruppoSupportoCorrente1, NomeTipoGruppoSupportoCorrente1)

                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaTipoGruppoSupporto2(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdTipoGruppoSupportoCorrente1, NomeTipoGruppoSupportoCorrente1,
                                                                   IdTipoGruppoSupportoCorrente2, NomeTipoGruppoSupportoCorrente2)

                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaGruppoSupporto(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                   IdTipoGruppoSupportoCorrente1, NomeTipoGruppoSupportoCorrente1,
                                                                   IdTipoGruppoSupportoCorrente2, NomeTipoGruppoSupportoCorrente2,
                                                                   IdGruppoSupportoCorrente, NomeGruppoSupportoCorrente)

                End If

                ' Item flags from columns 84, 86 and 88. Their notes go straight to the hardware
                ' write.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFlag1Hardware(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                   IdFlag1OggettoHw, NomeFlag1Oggettohw)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFlag2Hardware(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                   IdFlag2OggettoHw, NomeFlag2Oggettohw)
                End If

                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFlag3Hardware(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                   IdFlag3OggettoHw, NomeFlag3Oggettohw)
                End If

                ' The hardware supplier from column 52 is resolved through the same supplier step
                ' as the other suppliers.
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    SwErroreDurantePassata = Not CreaAggiornaFornitore(CInt(i), OrganizzazioneDestinazione, NomeOrganizzazione,
                                                                       IdFornitoreHardware, NomeFornitoreHardware)
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''Fase di creazione o aggiornamento della postazione
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then
                    ' The CaricoCorrente ids from the location chain are copied into the Carico
                    ' ids, which the workstation step and the item searches use. The workstation
                    ' is then created or updated with this row's data fields, cost path, guarantee
                    ' chain, support groups, flags and note.
                    IdAreaCarico = IdAreaCaricoCorrente
                    IdSitoCarico = IdSitoCaricoCorrente
                    IdBuildingCarico = IdBuildingCaricoCorrente
                    IdPianoCarico = IdPianoCaricoCorrente
                    IdStanzaCarico = IdStanzaCaricoCorrente
                    SwErroreDurantePassata = Not CreaAggiornaPostazione(CInt(i), RispostaDialogPostazione,
                                SwAggiornamentoSimileSempreVero, OrganizzazioneDestinazione, NomeOrganizzazione,
                                IdAreaCarico, NomeAreaCarico, NomeAreaScarico, IdSitoCarico, NomeSito1,
                                IdBuildingCarico, NomeBuilding1,
                                IdPianoCarico, NomePiano1,
                                IdStanzaCarico, NomeRoom1,
                                IdPostazioneCarico, NomePostazione,
                                DatoPostazione1, DatoPostazione2, DatoPostazione3, DatoPostazione4, DatoPostazione5,
                                DatoPostazione6, DatoPostazione7, DatoPostazione8, DatoPostazione9, DatoPostazione10,
                                SwObsoletoDiversoDa0Per0, SwNonRiparabileDiversoDa0Per0,
                                IdCentroSupportoCorrente, IdContoSupportoCorrente, IdSubContoSupportoCorrente,
                                IdFornitoreGaranzia, IdContrattoGaranzia, IdPrioritàGaranzia, IdCoperturaGaranzia,
                                IdTipoGruppoSupportoLavorazione1, IdTipoGruppoSupportoLavorazione2, IdGruppoSupportoLavorazione,
                                IdFlag1Postazione, NoteFlag1Postazione,
                                IdFlag2Postazione, NoteFlag2Postazione,
                                IdFlag3Postazione, NoteFlag3Postazione,
                                NotePostazione)
                End If

                ' SwPosizioniUguali is True when the workstation cost path equals the item's at
                ' all three levels, or when the workstation centre is not GUID_SISTEMA while the
                ' item's centre is. For example, centre C1 on both sides with equal sub levels
                ' gives True, and C1 against C2 gives False. C1 against GUID_SISTEMA gives True
                ' whatever the sub levels. The value is computed even on a failed row, but it is
                ' read only by the hardware write.
                If (IdCentroSupportoCorrente = IdCentroSupportoScarico) And
                    (IdContoSupportoCorrente = IdContoSupportoScarico) And
                    (IdSubContoSupportoCorrente = IdSubContoSupportoScarico) Then
                    SwPosizioniUguali = True
                Else
                    SwPosizioniUguali = False
                End If

                If (IdCentroSupportoCorrente <> GUID_SISTEMA) And (IdCentroSupportoScarico = GUID_SISTEMA) Then
                    SwPosizioniUguali = True
                End If


                'Verifica dell'esistenza dell'oggetto hardware
                If Not SwErroreDurantePassata And Not SwInterruzioneUtente_internal Then

                    ' An item is searched for only if at least one of these is present: serial
                    ' number, Matricola, CampoCodiceIdentificativo, name, document id, NetBIOS
                    ' name or MediaAddressingControl. ParteCodiceIdentificativo alone is not
                    ' enough. A row with only column 60 filled therefore goes to the warning
                    ' branch and loads no item.
                    If SerialNumber.Trim <> "" Or Matricola.Trim <> "" Or CampoCodiceIdentificativo.Trim <> "" Or
                    NomeOggettoHardware.Trim <> "" Or IdDocumentoInventarioIn <> GUID_NULLO Or
                    NetBIOSName.Trim <> "" Or MediaAddressingControl.Trim <> "" Then
                        'Verifica dell'esistenza dell'oggetto Hardware all'interno del database

                        StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                        ' The searches run in a cascade and stop at the first hit. The order is:
                        ' exact match in the row's workstation, exact match elsewhere, similar
                        ' match in the row's workstation, similar match elsewhere, otherwise not
                        ' found. The different-workstation searches report the item's current
                        ' location in the Originale ids, while every branch points the Oggetto ids
                        ' at the row's workstation. The move logic below decides which of the two
                        ' locations is finally written.
                        If OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(NomeServer, NomeDataBase, h,
                                                                     OrganizzazioneDestinazione,
                                                                     IdAreaCarico,
                                                                     IdSitoCarico, IdBuildingCarico, IdPianoCarico,
                                                                     IdStanzaCarico,
                                                                     IdPostazioneCarico, IdOggettoEsatto,
                                                                     OggettoUnivocoNelDatabaseCompleto, IdSpecificheHardware,
                                                                     SerialNumber, Matricola, CampoCodiceIdentificativo, ParteCodiceIdentificativo,
                                                                     NomeOggettoHardware, IdDocumentoInventarioIn,
                                                                     NetBIOSName, MediaAddressingControl) Then
                            ' Exact match where the file says the item is, so the item is updated
                            ' in place with the file's identifier values.
                            StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_ESATTA
                            IdAreaOggetto = IdAreaCarico
                            IdSitoOggetto = IdSitoCarico
                            IdBuildingOggetto = IdBuildingCarico
                            IdPianoOggetto = IdPianoCarico
                            IdStanzaOggetto = IdStanzaCarico
                            IdPostazioneOggetto = IdPostazioneCarico
                            IdOggettoHardware = IdOggettoEsatto
                            SerialNumberCorrente = SerialNumber
                            CampoCodiceIdentificativoCorrente = CampoCodiceIdentificativo
                            ParteCodiceIdentificativoCorrente = ParteCodiceIdentificativo
                            NomeOggettoHardwareCorrente = NomeOggettoHardware
                            IdDocumentoInventarioCorrente = IdDocumentoInventarioIn
                        Else
                            'Lo cerco in un'altra postazione
                            If OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(NomeServer, NomeDataBase, h, OrganizzazioneDestinazione,
                                        IdAreaOriginale, IdSitoOriginale, IdBuildingOriginale, IdPianoOriginale, IdStanzaOriginale,
                                        IdPostazioneOriginale, IdOggettoDiverso,
                                        OggettoUnivocoNelDatabaseCompleto, IdSpecificheHardware,
                                        SerialNumber, Matricola, CampoCodiceIdentificativo, ParteCodiceIdentificativo,
                                        NomeOggettoHardware, IdDocumentoInventarioIn,
                                        NetBIOSName, MediaAddressingControl) Then
                                ' Exact match in another workstation. For now, the row's
                                ' workstation becomes the target and IdOggettoDiverso the item to
                                ' update. The move question later can send the item back to its
                                ' Originale location.
                                StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA
                                IdAreaOggetto = IdAreaCarico
                                IdSitoOggetto = IdSitoCarico
                                IdBuildingOggetto = IdBuildingCarico
                                IdPianoOggetto = IdPianoCarico
                                IdStanzaOggetto = IdStanzaCarico
                                IdPostazioneOggetto = IdPostazioneCarico
                                IdOggettoHardware = IdOggettoDiverso
                                SerialNumberCorrente = SerialNumber
                                CampoCodiceIdentificativoCorrente = CampoCodiceIdentificativo
                                ParteCodiceIdentificativoCorrente = ParteCodiceIdentificativo
                                NomeOggettoHardwareCorrente = NomeOggettoHardware
                                IdDocumentoInventarioCorrente = IdDocumentoInventarioIn
                            Else
                                'Cerco un oggetto simile

                                SerialNumberModificato = SerialNumber
                                ' The similar searches receive these copies instead of the file
                                ' values, so the values written later still come straight from the
                                ' file.
                                MatricolaModificata = Matricola
                                CampoCodiceIdentificativoModificato = CampoCodiceIdentificativo
                                ParteCodiceIdentificativoModificata = ParteCodiceIdentificativo
                                NomeOggettoHardwareModificato = NomeOggettoHardware
                                IdDocumentoInventarioModificato = IdDocumentoInventarioIn
                                NetBIOSNameModificato = NetBIOSName
                                MediaAddressingControlModificato = MediaAddressingControl

                                ' Similar match in the row's workstation. Like every found branch,
                                ' it keeps the file identifiers as the values to write.
                                If OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(NomeServer, NomeDataBase, h, OrganizzazioneDestinazione,
                                        IdAreaCarico, IdSitoCarico, IdBuildingCarico, IdPianoCarico, IdStanzaCarico,
                                        IdPostazioneCarico, IdOggettoSimile, OggettoUnivocoNelDatabaseCompleto, IdSpecificheHardware,
                                        SerialNumberModificato, MatricolaModificata, CampoCodiceIdentificativoModificato,
                                        ParteCodiceIdentificativoModificata, NomeOggettoHardwareModificato, IdDocumentoInventarioModificato,
                                        NetBIOSNameModificato, MediaAddressingControlModificato) Then
                                    StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA
                                    IdAreaOggetto = IdAreaCarico
                                    IdSitoOggetto = IdSitoCarico
                                    IdBuildingOggetto = IdBuildingCarico
                                    IdPianoOggetto = IdPianoCarico
                                    IdStanzaOggetto = IdStanzaCarico
                                    IdPostazioneOggetto = IdPostazioneCarico
                                    IdOggettoHardware = IdOggettoSimile
                                    SerialNumberCorrente = SerialNumber
                                    CampoCodiceIdentificativoCorrente = CampoCodiceIdentificativo
                                    ParteCodiceIdentificativoCorrente = ParteCodiceIdentificativo
                                    NomeOggettoHardwareCorrente = NomeOggettoHardware
                                    IdDocumentoInventarioCorrente = IdDocumentoInventarioIn
                                Else
                                    ' Similar match in another workstation. It shares
                                    ' IdOggettoDiverso and the Originale ids with the exact
                                    ' different-workstation search.
                                    If OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(NomeServer, NomeDataBase, h, OrganizzazioneDestinazione,
                                        IdAreaOriginale, IdSitoOriginale, IdBuildingOriginale, IdPianoOriginale, IdStanzaOriginale,
                                        IdPostazioneOriginale, IdOggettoDiverso, OggettoUnivocoNelDatabaseCompleto, IdSpecificheHardware,
                                        SerialNumberModificato, MatricolaModificata, CampoCodiceIdentificativoModificato,
                                        ParteCodiceIdentificativoModificata, NomeOggettoHardwareModificato, IdDocumentoInventarioModificato,
                                        NetBIOSNameModificato, MediaAddressingControlModificato) Then
                                        StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA
                                        IdAreaOggetto = IdAreaCarico
                                        IdSitoOggetto = IdSitoCarico
                                        IdBuildingOggetto = IdBuildingCarico
                                        IdPianoOggetto = IdPianoCarico
                                        IdStanzaOggetto = IdStanzaCarico
                                        IdPostazioneOggetto = IdPostazioneCarico
                                        IdOggettoHardware = IdOggettoDiverso
                                        SerialNumberCorrente = SerialNumber
                                        CampoCodiceIdentificativoCorrente = CampoCodiceIdentificativo
                                        ParteCodiceIdentificativoCorrente = ParteCodiceIdentificativo
                                        NomeOggettoHardwareCorrente = NomeOggettoHardware
                                        IdDocumentoInventarioCorrente = IdDocumentoInventarioIn
                                    Else
                                        'Oggetto hardware non trovato.
                                        StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO
                                        ' Not found. IdOggettoHardware is set to GUID_NULLO and
                                        ' the item is targeted at the row's workstation, so the
                                        ' write creates it if the import option allows creation.
                                        IdAreaOggetto = IdAreaCarico
                                        IdSitoOggetto = IdSitoCarico
                                        IdBuildingOggetto = IdBuildingCarico
                                        IdPianoOggetto = IdPianoCarico
                                        IdStanzaOggetto = IdStanzaCarico
                                        IdPostazioneOggetto = IdPostazioneCarico
                                        IdOggettoHardware = GUID_NULLO
                                        SerialNumberCorrente = SerialNumber
                                        CampoCodiceIdentificativoCorrente = CampoCodiceIdentificativo
                                        ParteCodiceIdentificativoCorrente = ParteCodiceIdentificativo
                                        NomeOggettoHardwareCorrente = NomeOggettoHardware
                                        IdDocumentoInventarioCorrente = IdDocumentoInventarioIn
                                    End If
                                End If
                            End If
                        End If

                        ' A similar match is only a candidate, and the user decides whether to
                        ' update the stored item or create a new one. Once the dialog has set
                        ' SwAggiornamentoSimileSempreFalso, later similar matches are no longer
                        ' asked about and the last answer applies to them.
                        If StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA Or
                            StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then
                            ' Builds the question text: the file item in its extended form, then
                            ' the similar stored item in its reduced form, taken from the copies
                            ' the search was given.
                            Messaggio2 = My.Resources.L_oggetto_hardware_presente_nel_file_di_input
                            Messaggio2 = Messaggio2 & " (" & StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                                                                                          NomeOggettoHardware, SerialNumber, Matricola, CampoCodiceIdentificativo,
                                                                                          IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                            Messaggio2 = Messaggio2 & ") " & My.Resources.non_è_presente_nel_database_ma_è_presente_un_oggetto_simile
                            Messaggio2 = Messaggio2 & " (" & StringaOggettoHardwareRidotta350(NomeOggettoHardwareModificato,
                                                                                        SerialNumberModificato, MatricolaModificata, CampoCodiceIdentificativoModificato,
                                                                                        IdDocumentoInventarioModificato, NetBIOSNameModificato, MediaAddressingControlModificato)
                            Messaggio2 = Messaggio2 & "). " & My.Resources.Vuoi_aggiornare_l_oggetto_presente_o_creare_un_oggetto_nuovo
                            If Not SwAggiornamentoSimileSempreFalso Then
                                RispostaDialogOggettoSimile = DialogLavorazioneDoppioni.ShowDialogConDati(My.Resources.Aggiornamento_hardware_simile, Messaggio2,
                                                                  IconeDialogOggettoSimileSelezione.ICONA_EXCLAMATION, SwAggiornamentoSimileSempreFalso)

                                Application.DoEvents()
                            End If
                            ' BUTTON_CREA turns the similar match into a creation. The state, the
                            ' target and the GUID_NULLO item id are reset exactly as in the
                            ' not-found branch, so the import option then treats the item as new.
                            If RispostaDialogOggettoSimile = BottoniDialogOggettoSimile.BUTTON_CREA Then
                                StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO
                                IdAreaOggetto = IdAreaCarico
                                IdSitoOggetto = IdSitoCarico
                                IdBuildingOggetto = IdBuildingCarico
                                IdPianoOggetto = IdPianoCarico
                                IdStanzaOggetto = IdStanzaCarico
                                IdPostazioneOggetto = IdPostazioneCarico
                                IdOggettoHardware = GUID_NULLO
                                SerialNumberCorrente = SerialNumber
                                CampoCodiceIdentificativoCorrente = CampoCodiceIdentificativo
                                ParteCodiceIdentificativoCorrente = ParteCodiceIdentificativo
                                NomeOggettoHardwareCorrente = NomeOggettoHardware
                                IdDocumentoInventarioCorrente = IdDocumentoInventarioIn
                            End If

                        End If

                        ' The item is processed for every exact or not-found result, and for a
                        ' similar result unless the answer in force is BUTTON_SALTA. For example,
                        ' suppose an earlier similar row was answered BUTTON_SALTA and the dialog
                        ' no longer asks. A later exact match still passes, because the state test
                        ' on the right of the Or is True.
                        If RispostaDialogOggettoSimile <> BottoniDialogOggettoSimile.BUTTON_SALTA Or (StatoRicercaHw <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA And StatoRicercaHw <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA) Then
                            'Creo il messaggio da inserire nel file di log
                            Messaggio = StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                            NomeOggettoHardware, SerialNumber, Matricola, CampoCodiceIdentificativo,
                            IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                            ' Reset before the option check, so that an item skipped on the
                            ' previous row does not suppress this one.
                            SwOggettoNonElaborato = False
                            ' The outcome depends on the search state and the import option. A
                            ' not-found item is skipped with a warning under BUTTON_AGGIORNA_SOLO,
                            ' and created under BUTTON_CREA_SOLO or BUTTON_AGGIORNA_E_CREA. A
                            ' found item is skipped under BUTTON_CREA_SOLO, and updated under the
                            ' two update options. Messaggio already holds the item text, and each
                            ' case prefixes it with the action and the location.
                            Select Case StatoRicercaHw
                                Case StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                    Select Case OpzioneDiImportSelezionata
                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO
                                            SwOggettoNonElaborato = True
                                            ' Location shown in the log. When the row's area id
                                            ' equals GUID_SISTEMA, the item is described as
                                            ' organization\Carico or organization\Scarico, chosen
                                            ' by comparing IdPostazioneEffettivo with
                                            ' GUID_POSTAZIONE_CARICO. Otherwise the full
                                            ' organization, area, site, building, floor, room and
                                            ' workstation path from the file is used. Comparing
                                            ' the ids through ToString gives the same result as
                                            ' comparing the Guid values.
                                            If IdAreaCaricoCorrente.ToString = GUID_SISTEMA.ToString Then
                                                If IdPostazioneEffettivo.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                    Messaggio = My.Resources.L_oggetto & " " & NomeOrganizzazione & "\" & My.Resources.Carico & "\" & Messaggio & " " & My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                                Else
                                                    Messaggio = My.Resources.L_oggetto & " " & NomeOrganizzazione & "\" & My.Resources.Scarico & "\" & Messaggio & " " & My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                                End If
                                            Else
                                                Messaggio = My.Resources.L_oggetto & " " & NomeOrganizzazione & "\" & NomeAreaCarico & "\" & NomeSito1 & "\" & NomeBuilding1 & "\" & NomePiano1 & "\" & NomeRoom1 & "\" & NomePostazione & "\" &
                                        Messaggio & " " & My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                            ScriviRigaLog(i, TipoRigaLog.RIGA_WARNING, Messaggio)

                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO, BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
                                            SwOggettoNonElaborato = False
                                            If IdAreaCaricoCorrente.ToString = GUID_SISTEMA.ToString Then
                                                If IdPostazioneEffettivo.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                    Messaggio = My.Resources.Creazione_oggetto_hardware & " " & NomeOrganizzazione & "\" & My.Resources.Carico & "\" & Messaggio
                                                Else
                                                    Messaggio = My.Resources.Creazione_oggetto_hardware & " " & NomeOrganizzazione & "\" & My.Resources.Scarico & "\" & Messaggio
                                                End If
                                            Else
                                                Messaggio = My.Resources.Creazione_oggetto_hardware & " " & NomeOrganizzazione & "\" & NomeAreaCarico & "\" & NomeSito1 & "\" & NomeBuilding1 & "\" & NomePiano1 & "\" & NomeRoom1 & "\" & NomePostazione & "\" &
                    Messaggio
                                            End If
                                            ScriviRigaLog(i, TipoRigaLog.RIGA_INFO, Messaggio)

                                    End Select

                                Case Else

                                    Select Case OpzioneDiImportSelezionata
                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO
                                            SwOggettoNonElaborato = True
                                            If IdAreaCaricoCorrente.ToString = GUID_SISTEMA.ToString Then
                                                If IdPostazioneEffettivo.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                    Messaggio = My.Resources.L_oggetto & " " & NomeOrganizzazione & "\" & My.Resources.Carico & "\" & Messaggio & " " & My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                                Else
                                                    Messaggio = My.Resources.L_oggetto & " " & NomeOrganizzazione & "\" & My.Resources.Scarico & "\" & Messaggio & " " & My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                                End If
                                            Else
                                                Messaggio = My.Resources.L_oggetto & " " & NomeOrganizzazione & "\" & NomeAreaCarico & "\" & NomeSito1 & "\" & NomeBuilding1 & "\" & NomePiano1 & "\" & NomeRoom1 & "\" & NomePostazione & "\" &
                        Messaggio & " " & My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                            ScriviRigaLog(i, TipoRigaLog.RIGA_WARNING, Messaggio)

                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO, BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
                                            SwOggettoNonElaborato = False
                                            If IdAreaCaricoCorrente.ToString = GUID_SISTEMA.ToString Then
                                                If IdPostazioneEffettivo.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                    Messaggio = My.Resources.Aggiornamento_oggetto_hardware & " " & NomeOrganizzazione & "\" & My.Resources.Carico & "\" & Messaggio
                                                Else
                                                    Messaggio = My.Resources.Aggiornamento_oggetto_hardware & " " & NomeOrganizzazione & "\" & My.Resources.Scarico & "\" & Messaggio
                                                End If
                                            Else
                                                Messaggio = My.Resources.Aggiornamento_oggetto_hardware & " " & NomeOrganizzazione & "\" & NomeAreaCarico & "\" & NomeSito1 & "\" & NomeBuilding1 & "\" & NomePiano1 & "\" & NomeRoom1 & "\" & NomePostazione & "\" &
                        Messaggio
                                            End If
                                            ScriviRigaLog(i, TipoRigaLog.RIGA_INFO, Messaggio)

                                            ' Only items found in another workstation reach the
                                            ' move logic. Both location strings are built for the
                                            ' messages. The user is then asked unless
                                            ' SwTrasferimentoSempreVero is set, in which case the
                                            ' previous answer applies without a question.
                                            If StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA Or
                                            StatoRicercaHw = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then
                                                StringaPosizioneNuova = StringaPosizionePostazione(NomeServer, NomeDataBase,
                                                                                                   h, OrganizzazioneDestinazione, IdPostazioneCarico)
                                                StringaPosizioneOriginale = StringaPosizionePostazione(NomeServer, NomeDataBase,
                                                                                                       h, IdOrganizzazioneDestinazione, IdPostazioneOggetto)
                                                If SwTrasferimentoSempreVero = False Then
                                                    FormTrasferimento = New FormCaricamentoDatiDialogTrasferimentoOggetto
                                                    Messaggio = My.Resources.L_oggetto_hardware_con & " " &
                    StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                                                 NomeOggettoHardware, SerialNumber, Matricola, CampoCodiceIdentificativo,
                                                  IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                                                    Messaggio = Messaggio & " " & My.Resources.è_presente_nella_postazione & " " & StringaPosizioneOriginale
                                                    Messaggio = Messaggio & " " & My.Resources.ma_risulta_spostato_nella_postazione & " " & StringaPosizioneNuova
                                                    Messaggio = Messaggio & " " & My.Resources.in_base_al_file_di_input_corrente_Vuoi_effettuare_un_trasferimento
                                                    GrigliaDatiVB.AutoResizeColumns()
                                                    ' The dialog receives the original location ids, the
                                                    ' target location ids, the item id and the message.
                                                    ' It is also handed PercorsoSpostamento and
                                                    ' SwTrasferimentoSempreVero, the two values that
                                                    ' later rows read.
                                                    RispostaDialogTrasferimentoOggetto = FormTrasferimento.ShowDialogConDati(NomeServer, NomeDataBase, h, OrganizzazioneDestinazione,
                                                                                                          IdAreaOriginale, IdSitoOriginale, IdBuildingOriginale,
                                                                                                          IdPianoOriginale, IdStanzaOriginale, IdPostazioneOriginale,
                                                                                                          IdAreaOggetto, IdSitoOggetto, IdBuildingOggetto,
                                                                                                          IdPianoOggetto, IdStanzaOggetto,
                                                                                                          IdPostazioneCarico, IdOggettoHardware,
                                                                                                          Messaggio, PercorsoSpostamento, SwTrasferimentoSempreVero)
                                                    ' With BUTTON_TRASFERISCI, only a log line is
                                                    ' written here. The move itself is carried out after
                                                    ' this question block, where a failed move logs an
                                                    ' error instead.
                                                    If RispostaDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then
                                                        Messaggio = My.Resources.Trasferimento_oggetto_con & " " &
                            StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                             NomeOggettoHardware, SerialNumber, Matricola, CampoCodiceIdentificativo,
                             IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                                                        Messaggio = Messaggio & " " & My.Resources.dalla_postazione & " " & StringaPosizioneOriginale
                                                        Messaggio = Messaggio & " " & My.Resources.alla_postazione & " " & StringaPosizioneNuova & "."
                                                        ScriviRigaLog(i, TipoRigaLog.RIGA_INFO, Messaggio)
                                                    Else

                                                        ' Refusing the move points the Oggetto ids back at
                                                        ' the Originale location, so the item is updated
                                                        ' where it already is.
                                                        IdAreaOggetto = IdAreaOriginale
                                                        IdSitoOggetto = IdSitoOriginale
                                                        IdBuildingOggetto = IdBuildingOriginale
                                                        IdPianoOggetto = IdPianoOriginale
                                                        IdStanzaOggetto = IdStanzaOriginale
                                                        IdPostazioneOggetto = IdPostazioneOriginale
                                                        Messaggio = My.Resources.L_oggetto_hardware_con & " " &
                        StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                                                     NomeOggettoHardware, SerialNumber, Matricola,
                                                      CampoCodiceIdentificativo, IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                                                        Messaggio = Messaggio & " " & My.Resources.non_è_stato_trasferito_dalla_postazione & " " & StringaPosizioneOriginale
                                                        Messaggio = Messaggio & " " & My.Resources.alla_postazione & " " & StringaPosizioneNuova & " " & My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                        ScriviRigaLog(i, TipoRigaLog.RIGA_WARNING, Messaggio)
                                                    End If
                                                End If
                                                ' The move runs from the Originale ids to the
                                                ' Oggetto ids and the row's workstation, using
                                                ' PercorsoSpostamento. A failure is shown and logged
                                                ' but does not set SwErroreDurantePassata, so the
                                                ' item is still written afterwards.
                                                If RispostaDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then
                                                    LogiXSP_internal.SPHardwareSposta(NomeServer, NomeDataBase, False,
                                        OrganizzazioneDestinazione, IdAreaOriginale, IdSitoOriginale, IdBuildingOriginale, IdPianoOriginale, IdStanzaOriginale,
                                        IdPostazioneOriginale, IdAreaOggetto, IdSitoOggetto, IdBuildingOggetto, IdPianoOggetto, IdStanzaOggetto,
                                        IdPostazioneCarico, IdOggettoHardware, PercorsoSpostamento, False)

                                                    If LogiXSP_internal.ErroreProcedura Then
                                                        MsgBox(LogiXSP_internal.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
                                                        Messaggio = My.Resources.L_oggetto_hardware_con & " " &
                            StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                             NomeOggettoHardware, SerialNumber, Matricola, CampoCodiceIdentificativo,
                             IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                                                        Messaggio = Messaggio & " " & My.Resources.non_è_stato_trasferito_dalla_postazione & " " & StringaPosizioneOriginale
                                                        Messaggio = Messaggio & " " & My.Resources.alla_postazione & " " & StringaPosizioneNuova & " " & My.Resources.a_causa_del_seguente_errore & ": " & LogiXSP_internal.DescrizioneErrore
                                                        ScriviRigaLog(i, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                                    Else
                                                        Messaggio = My.Resources.Trasferimento_oggetto_con & " " & StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                             NomeOggettoHardware, SerialNumber, Matricola, CampoCodiceIdentificativo, IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                                                        Messaggio = Messaggio & " " & My.Resources.dalla_postazione & " " & StringaPosizioneOriginale
                                                        Messaggio = Messaggio & " " & My.Resources.alla_postazione & " " & StringaPosizioneNuova & "."
                                                        ScriviRigaLog(i, TipoRigaLog.RIGA_INFO, Messaggio)
                                                    End If
                                                Else
                                                    ' Reached when the answer in force is not
                                                    ' BUTTON_TRASFERISCI. The item stays at its
                                                    ' Originale location, and a warning is logged.
                                                    IdAreaOggetto = IdAreaOriginale
                                                    IdSitoOggetto = IdSitoOriginale
                                                    IdBuildingOggetto = IdBuildingOriginale
                                                    IdPianoOggetto = IdPianoOriginale
                                                    IdStanzaOggetto = IdStanzaOriginale
                                                    IdPostazioneOggetto = IdPostazioneOriginale
                                                    Messaggio = My.Resources.L_oggetto_hardware_con & " " & StringaOggettoHardwareEstesa350(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware,
                         NomeOggettoHardware, SerialNumber, Matricola, CampoCodiceIdentificativo, IdDocumentoInventarioIn, NetBIOSName, MediaAddressingControl)
                                                    Messaggio = Messaggio & " " & My.Resources.non_è_stato_trasferito_dalla_postazione & " " & StringaPosizioneOriginale
                                                    Messaggio = Messaggio & " " & My.Resources.alla_postazione & " " & StringaPosizioneNuova & " " &
                      My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                    ScriviRigaLog(i, TipoRigaLog.RIGA_WARNING, Messaggio)
                                                End If
                                                Application.DoEvents()
                                            End If

                                        ' Any other option value leaves SwOggettoNonElaborato
                                        ' False, so the item is still written.
                                        Case Else
                                            'Non fa nulla

                                    End Select
                            End Select

                            If Not SwOggettoNonElaborato Then
                                ' Writes the item unless the import option excluded it. The
                                ' arguments come in groups: the item location and id, the
                                ' catalogue ids, the uniqueness and specification values,
                                ' SwPosizioniUguali, the Scarico cost ids, and the Lavorazione
                                ' supplier chain. These are followed by the Corrente support
                                ' groups, the hardware supplier, the item's own file fields, three
                                ' empty strings, the Corrente identifiers, the item flags, the
                                ' network and classroom values, DATA_DUMMY and the shared empty
                                ' custom element.
                                LogiXSP_internal.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False,
                                        OrganizzazioneDestinazione,
                                        IdAreaOggetto, IdSitoOggetto, IdBuildingOggetto, IdPianoOggetto, IdStanzaOggetto,
                                        IdPostazioneOggetto, IdOggettoHardware,
                                        IdTipoHardware, IdProduttoreHardware, IdModelloHardware,
                                        OggettoUnivocoNelDatabaseCompleto, SwPosizioniUguali, IdSpecificheHardware,
                                        IdCentroSupportoScarico, IdContoSupportoScarico, IdSubContoSupportoScarico,
                                        IdFornitoreLavorazione, IdContrattoLavorazione,
                                        IdPrioritàLavorazione, IdCoperturaLavorazione,
                                        IdTipoGruppoSupportoCorrente1, IdTipoGruppoSupportoCorrente2, IdGruppoSupportoCorrente,
                                        IdFornitoreHardware, NumeroDocumentoConsegna, DataDiConsegna, ScadenzaGaranzia,
                                        TipoInstallazione, NoteNonRiparabile, SwNonRiparabile, SwObsoleto,
                                        NomeOggettoHardwareCorrente, ParteCodiceIdentificativoCorrente,
                                        IPAddress, SubnetMask, DefaultGateway, ServerDNS,
                                        NumeroItem, NomeHost,
                                        ValoreNumerico1, ValoreNumerico2, ValoreNumerico3, ValoreNumerico4,
                                        "", "", "",
                                        SerialNumberCorrente, Matricola, StatoDocumentoInventarioStringaIn, DataVerificaFisicaIn, LetteraAulaIn,
                                        CampoCodiceIdentificativoCorrente, NoteOggettoHardware, IdDocumentoInventarioCorrente,
                                        IdFlag1OggettoHw, NoteFlag1Oggettohw,
                                        IdFlag2OggettoHw, NoteFlag2Oggettohw,
                                        IdFlag3OggettoHw, NoteFlag3Oggettohw,
                                        NetBIOSName, MediaAddressingControl, NomeAulaIn,
                                        LetteraFilaIn, LetteraColonnaIn, DATA_DUMMY,
                                        OggetteristicheCustom)


                                ' An error from the write is shown, logged and fails the row,
                                ' which leads to the end-of-row question.
                                If LogiXSP_internal.ErroreProcedura Then
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(LogiXSP_internal.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(i, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                                    SwErroreDurantePassata = True
                                End If
                            End If
                        End If
                    Else
                        'Oggetto hardware senza identificativi. Non va caricato
                        SwErroreDurantePassata = False
                        ' Missing identifiers are only a warning. The row does not fail, and the
                        ' loop continues without asking.
                        Messaggio = My.Resources.Trovato_hardware_con_serial_number_matricola_nome_NetBIOS_e_MAC_address_vuoti_alla_riga & " " &
                                    i & ". " & My.Resources.Questo_elemento_non_può_essere_importato_e_non_verrà_quindi_considerato
                        ScriviRigaLog(i, TipoRigaLog.RIGA_WARNING, Messaggio)
                    End If
                End If

                ' Advances the line counter and the progress bar. With a header plus three rows,
                ' Maximum is 4 and the counter moves from 2 to 3, 4 and 5. Value is set to 3 and
                ' then 4, and the final 5 is not assigned because it exceeds Maximum.
                i += 1
                If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                    ProgressBarCaricamentoDati_internal.Value = CInt(i)
                End If
                ' The next line is read before the error question, so answering No simply
                ' continues with that line.
                Riga = FRead.ReadLine

                ' After a failed row, the user chooses. Yes keeps the flag set and ends the loop;
                ' No clears it and goes on. The question also follows a user cancel, which sets
                ' both flags. In that case No cannot resume the run, because
                ' SwInterruzioneUtente_internal stays set.
                If SwErroreDurantePassata Then
                    'Chiedo se si vuole ignorare o meno il problema
                    MsgBoxRisposta = MsgBox(My.Resources.Vuoi_terminare_il_caricamento_dei_dati, vbYesNo Or vbQuestion, My.Resources.Attenzione)
                    If MsgBoxRisposta = MsgBoxResult.No Then
                        SwErroreDurantePassata = False
                    End If
                End If

            Loop

            ' A user stop is logged as a run-level error with row 0.
            If SwInterruzioneUtente_internal Then
                ScriviRigaLog(0, TipoRigaLog.RIGA_ERRORE, My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente)
            End If

            GrigliaDatiVB.AutoResizeColumns()
            SwAggiornamentoInEsecuzione_internal = False
            ProgressBarCaricamentoDati_internal.Visible = False
            FinestraMDIMain_global.Cursor = Cursors.Default

            ' The connections are closed here, after the loop. The readers opened on them have
            ' already been closed row by row.
            CnLocale.Close()
            CnNuova.Close()

            ' The tree is cleared and then rebuilt by
            ' LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura, so it reflects the
            ' data just written.
            FinestraMDIMain_global.Asset1.Albero.Nodes.Clear()
            With FinestraMDIMain_global
                Call LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(.Asset1, False, False)

                ' A user stop takes precedence over an error; otherwise the error flag left by the
                ' last row decides the closing message. Answering No to the end-of-row question
                ' clears that flag. A run that continued past failed rows therefore still gets the
                ' completion message with the counter i, and its failures appear only in the log.
                If Not SwInterruzioneUtente_internal Then
                    If Not SwErroreDurantePassata Then
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_Numero_di_oggetti_creati_o_aggiornati & ": " & i, vbInformation, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_a_causa_di_un_errore, vbCritical, My.Resources.Attenzione)
                    End If
                Else
                    MsgBox(My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente, vbExclamation, My.Resources.Attenzione)
                End If
            End With
        End If
        ' Closing a StreamReader that is already closed has no effect. This also covers the case
        ' where the import block was skipped and FRead still refers to the counting reader.
        FRead.Close()
        GrigliaDatiVB.AutoResizeColumns()
        ' Indexing columns 0 and 1 throws if the grid has fewer columns. The empty Catch ignores
        ' that, so the method goes on to reset the cursor.
        Try
            GrigliaDatiVB.Columns(0).SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns(1).SortMode = DataGridViewColumnSortMode.Automatic
        Catch Exp As Exception
        End Try

        FinestraMDIMain_global.Cursor = Cursors.Default

    End Sub
#End Region

#End Region

End Class

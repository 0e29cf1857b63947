' Imports a line-based text file of hardware records into the SQL database. CaricaDati counts the
' lines to size the progress bar, opens two connections and asks for a starting area. Then, for
' each line, it splits out the fields, finds or creates the organization, runs the CreaAggiorna
' steps for the location chain and the supporting records, and searches for the hardware object to
' create, update, move or skip it. The confirmed organization, the import type and the remembered
' dialog answers carry over between lines. A failed step sets SwErrore, which skips the rest of
' that line and asks whether to stop.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.CompilazioneCombo_v4_0_0_0_001
Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Runs the whole import on the calling UI thread and calls Application.DoEvents between
    ''' dialogs and steps so the form can repaint. It reads FileBinario for the line count and
    ''' NomeFileBinarioCompleto for the data. Every database call takes NomeServer_internal,
    ''' NomeDataBase_internal and ConnectionTimeOut_internal. SwInterruzioneUtente and
    ''' SwAggiornamentoInEsecuzione are not declared in this method. The first is reset here and set
    ''' when the user cancels. The second is true only while the data loop runs.
    ''' </summary>
    Public Sub CaricaDati()
        Dim BottoneSceltaOggettoSimilePostazione As BottoniDialogOggettoSimile
        Dim FormConnessioneSQL As New FormSceltaConnessione
        ' Shown once before the loop to pick the area name for the whole import. Its result,
        ' NomeAreaIniziale, goes to every location step and to CreaAggiornaPostazione for every
        ' line.
        Dim FormImportDatiSceltaAreaIniziale As New FormCaricamentoDatiNomeAreaScarico
        Dim NomeAreaIniziale As String
        ' Answer of the transfer dialog. It starts as BUTTON_NON_TRASFERIRE and is never reset
        ' between lines. Once SwImpostaValorePredefinitoTrasferimentoOggettoScelto is true, the
        ' last answer given is applied to every later object found in a different workstation, and
        ' the dialog is not shown again.
        Dim BottoneSceltaTrasferimentoOggetto As BottoniDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_NON_TRASFERIRE
        ' While this is false, the similar-object dialog is shown for each similar match. Once it
        ' is true, the answer kept in BottoneSceltaOggettoSimile is reused for every following
        ' line without asking. The only place it can change is the dialog call that receives it.
        Dim SwImpostaValorePredefinitoOggettoSimileScelto As Boolean = False
        Dim BottoneSceltaOggettoSimile As BottoniDialogOggettoSimile = BottoniDialogOggettoSimile.BUTTON_AGGIORNA
        Dim SwInterruzioneUtenteBottoneNO_SelezionatoOggettoSimile As Boolean = False
        Dim SwImpostaValorePredefinitoTrasferimentoOggettoScelto As Boolean = False
        ' Passed, as the same variable, first to the transfer dialog and then to
        ' SP.SPHardwareSposta. It starts empty, and this method never assigns it.
        Dim CampoDatoLetturaFileTestoCompleto As String = ""
        ' Decides whether the hardware write at the end of the line is skipped. It is set to true
        ' when the chosen import type forbids the action needed for this line: update-only on a
        ' new object, or create-only on an existing one. The write runs only while it is false.
        Dim SwOggettoComputerEsatto As Boolean = False
        Dim StreamFileInputDati As IO.StreamReader
        Dim RigaLetturaFileInputDati As String = ""
        Dim RigaLogStorico As String = ""
        Dim Comando As SqlCommand
        Dim RecordSetOrganizzazione As SqlDataReader = Nothing
        Dim SwErroreComando As Boolean = False
        Dim MessaggioErroreComandoSQL As String = ""
        Dim SQLCommand As String = ""
        Dim StringaErrore As String
        Dim SwAggiorna As Boolean = False
        Dim CMD As SqlCommand
        Dim RecordSetCMD As SqlDataReader = Nothing
        Dim MSGErrore_CMD As String = ""
        Dim RisultatoBottoneSceltoNellaMsgBox As MsgBoxResult

        ' Both dialog instances are created once and reused for every line that needs them, rather
        ' than built per line.
        Dim FormCaricamentoDatiDialogOggettoHardwareSimileTrovato As New FormCaricamentoDatiDialogOggettoSimile
        Dim FormCaricamentoDatiDialogSelezioneTipoImport As New FormCaricamentoDatiSelezioneTipoImport
        ' Import type. It defaults to BUTTON_AGGIORNA_E_CREA, which stays in effect for newly
        ' created organizations until the first existing organization is confirmed. From then on,
        ' the dialog answer replaces it for that line and all later ones.
        Dim ScelteSelezioneTipoImport As BottoniDialogTipoImportDaEseguire = BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA


        Dim StringaOggettoSimileScelta As String = ""
        ' An empty CustomValues element, built once and passed as the last argument of the single
        ' hardware write call, on every line.
        Dim ElencoCustomValue As New XElement("CustomValues")
        ' Stored-procedure wrapper shared by every database call below. After each call, its
        ' ErroreProcedura and DescrizioneErrore are read to detect and report failure, so each
        ' check sits directly after the call it refers to.
        Dim SP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' During the first pass this holds the line count. During the data pass it holds the file
        ' line number of the record being processed. It is used in log rows and messages and as
        ' the progress bar value.
        Dim CounterRigaCorrentePerGriglia As Long
        ' Per-line failure flag. Each step below runs only while it is false. After a line that
        ' set it, the user is asked whether to stop, and answering No clears it again.
        Dim SwErrore As Boolean


        Dim StringaOrganizzazione As String
        Dim StringaArea As String
        Dim StringaSito As String
        Dim StringaBuilding As String
        Dim StringaPiano As String
        Dim StringaRoom As String
        Dim StringaPostazione As String

        Dim SIDOrganizzazione As Guid
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim SIDPostazione As Guid

        ' Working copies of the location SIDs. They are loaded from SIDArea to SIDRoom just before
        ' CreaAggiornaPostazione and are then what the exact and similar searches in the current
        ' workstation receive.
        Dim SIDArea_InPostazione As Guid
        ' The _Originale location is where the hardware write is aimed. Every search outcome sets
        ' it to the current workstation, and only the no-transfer paths move it back to the
        ' _Precedente location.
        Dim SIDArea_InPostazione_Originale As Guid
        ' The _Precedente location is the one passed to the searches that look in other
        ' workstations. The transfer dialog and SPHardwareSposta use it as the object's current
        ' place.
        Dim SIDArea_InPostazione_Precedente As Guid
        Dim SIDSito_InInfrastruttura_InPostazione As Guid
        Dim SIDSito_InInfrastruttura_InPostazione_Originale As Guid
        Dim SIDSito_InInfrastruttura_InPostazione_Precedente As Guid
        Dim SIDBuilding_InPostazione As Guid
        Dim SIDBuilding_InPostazione_Originale As Guid
        Dim SIDBuilding_InPostazione_Precedente As Guid
        Dim SIDPiano_InPostazione As Guid
        Dim SIDPiano_InPostazione_Originale As Guid
        Dim SIDPiano_InPostazione_Precedente As Guid
        Dim SIDRoom_InPostazione As Guid
        Dim SIDRoom_InPostazione_Originale As Guid
        Dim SIDRoom_InPostazione_Precedente As Guid
        Dim SIDPostazione_Originale As Guid
        Dim SIDPostazione_Precedente As Guid
        ' SID of the existing hardware object the write refers to: the one found by an exact or
        ' similar search. It is GUID_NULLO when a new object is to be created, either because
        ' nothing matched or because the user chose to create.
        Dim SIDPostazione_DaPostazioneOriginale As Guid
        Dim SIDOggettoHardwareSimileTrovato As Guid
        Dim SIDOggettoHardwarePrecedente As Guid
        Dim SIDOggettoHardwareTrovato As Guid

        Dim StringaVecchiaPosizionePostazione As String = ""
        Dim StringaPosizioneNuovaPostazione As String = ""
        Dim StringaTipoCustomValue1 As String = ""
        Dim StringaTipoCustomValue2 As String = ""
        Dim StringaTipoCustomValue3 As String = ""
        Dim StringaTipoCustomValue5 As String = ""
        Dim StringaTipoCustomValue4 As String = ""
        Dim StringaTipoCustomValue6 As String = ""
        Dim StringaTipoCustomValue7 As String = ""
        Dim StringaTipoCustomValue8 As String = ""
        Dim StringaTipoCustomValue9 As String = ""
        ' Outcome of the search, in this order: exact in this workstation, exact elsewhere,
        ' similar in this workstation, similar elsewhere, or not found. It is reset to
        ' OGGETTO_NON_TROVATO before each search, and forced back to it when the user chooses to
        ' create rather than update a similar object.
        Dim StatoOggettoHardwareTrovatoInDB As StatoRicercaOggettoHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

        ' Copies of the line's identifiers, handed to the two similar-object searches. Those
        ' searches never receive the line's own variables, and the dialog text prints the copies
        ' next to the line's values.
        Dim StringaOggettoComputerEsattoSIMILE As String = ""
        Dim StringaCodiceSIMILE As String = ""
        Dim StringaTagAssetAttualeSIMILE As String = ""
        Dim StringaSerialNumberSIMILE As String = ""
        Dim StringaNomeNetBIOSSIMILE As String = ""
        Dim SIDCustomValue1SIMILE As Guid

        Dim StringaOggettoComputerEsatto As String = ""
        Dim StringaCodice As String = ""
        Dim StringaTagAssetAttuale As String = ""
        Dim StringaSerialNumber As String = ""
        Dim StringaNomeNetBIOS As String = ""
        Dim SIDCustomValue1 As Guid

        ' Identifiers actually sent to the hardware write. Every search outcome and the create
        ' choice copy the line's values into them, so they always equal the values read from the
        ' file for this line.
        Dim StringaOggettoComputerEsatto_Originale As String = ""
        Dim StringaCodice_Originale As String = ""
        Dim StringaTagAssetAttuale_Originale As String = ""
        Dim StringaSerialNumber_Originale As String = ""
        Dim StringaNomeNetBIOS_Originale As String = ""
        Dim SIDCustomValue1_Originale As Guid

        Dim StringaTipoHardware As String = ""
        Dim StringaMarcaHardware As String = ""
        Dim StringaModelloHardware As String = ""
        Dim StringaStatoHardware As String = ""
        Dim StringaDescrizioneModelloHardware As String = ""
        Dim SIDTipoHardware As Guid
        Dim SIDMarcaHardware As Guid
        Dim SIDModelloHardware As Guid

        Dim StringaCentroCostoNonDefinito As String = ""
        Dim StringaCentroSubCostoNonDefinito As String = ""
        Dim StringaCentroSubSubCostoNonDefinito As String = ""
        Dim StringaTipoContrattoNonDefinito As String = ""
        Dim StringaCoperturaNonDefinita As String = ""
        Dim StringaPrioritaNonDefinita As String = ""
        Dim StringaGruppoSupportoNonDefinito As String = ""
        Dim StringaFornitoreNonDefinito As String = ""
        Dim SIDCentroCostoNonDefinito As Guid
        Dim SIDCentroSubCostoNonDefinito As Guid
        Dim SIDCentroSubSubCostoNonDefinito As Guid
        Dim SIDTipoContrattoNonDefinito As Guid
        Dim SIDCoperturaNonDefinita As Guid
        Dim SIDPrioritaNonDefinita As Guid
        Dim SIDGruppoSupportoNonDefinito As Guid
        Dim SIDFornitoreNonDefinito As Guid

        Dim StringaTagAssetInserimento As String = ""
        Dim DataPrimoAvvioOggetto As Date
        Dim DataSpegnimentoOggetto As Date
        Dim OggettoDaMonitorare As Byte
        Dim CodificaIstanza As String = ""
        Dim SwNonInventariato As Boolean
        Dim SwAccettatoServizio As Boolean
        Dim OsLicensingNumber As String = ""
        Dim OSStatus As String = ""
        Dim OSLicenseMode As String = ""
        Dim CPU As String = ""
        Dim idCPU As Long
        Dim CodBonus As String = ""
        Dim UnitàMisuraRAM As Short
        Dim FreqCPU As Short
        Dim StringaMACAddress As String = ""
        Dim SpessoreCPU As String = ""
        Dim TipoDatoComputer As String = ""
        Dim DataUltimoAvvioOggetto As Date
        Dim StringaValoreCustomValue1 As String = ""
        Dim StringaValoreCustomValue2 As String = ""
        Dim StringaValoreCustomValue3 As String = ""
        Dim StringaValoreCustomValue4 As String = ""
        Dim StringaValoreCustomValue5 As String = ""


        SwImpostaValorePredefinitoTrasferimentoOggettoScelto = False
        SwImpostaValorePredefinitoOggettoSimileScelto = False
        SwInterruzioneUtenteBottoneNO_SelezionatoOggettoSimile = False
        SwErrore = False
        SwInterruzioneUtente = False

        ' SID of the organization last created or confirmed by the user. A line whose organization
        ' SID equals this value skips the overwrite question. It starts at GUID_NULLO and is
        ' updated after creation or after a confirmed import-type choice.
        Dim SIDOrganizzazionePrecedentementeInserito As Guid = ModuloInizio.GUID_NULLO

        ' Calcola il numero di righe presenti nel file di input
        StreamFileInputDati = New IO.StreamReader(FileBinario)
        Application.DoEvents()
        CounterRigaCorrentePerGriglia = 0
        RigaLetturaFileInputDati = StreamFileInputDati.ReadLine
        While RigaLetturaFileInputDati Is Nothing = False
            RigaLetturaFileInputDati = StreamFileInputDati.ReadLine
            CounterRigaCorrentePerGriglia += 1
        End While
        ProgressBarCaricamentoDati.Maximum = CounterRigaCorrentePerGriglia
        StreamFileInputDati.Close()

#Region "Apertura connessioni SQL ed impostazione di alcune variabili globali"
        ' Crea una connessione SQL
        Dim ConnessioneSQL As New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed open does not throw. It sets SwErroreComando and keeps the exception message.
        ' If either connection fails, the whole import block below is skipped.
        Try
            ConnessioneSQL.Open()
        Catch MyEccezione As Exception
            SwErroreComando = True
            MessaggioErroreComandoSQL = MyEccezione.Message
        End Try

        ' Second connection, used to read back a newly created organization's SID while the reader
        ' opened on ConnessioneSQL is still open. A SqlConnection without MARS allows only one
        ' open reader at a time, so the first connection cannot run that query.
        Dim ConnessioneSQL_CMD As New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneSQL_CMD.Open()
        Catch MyEccezione As Exception
            SwErroreComando = True
            MSGErrore_CMD = MyEccezione.Message
        End Try

        ' Runs only when both connections opened. Otherwise execution falls through to closing the
        ' stream and setting the grid column sort modes, and no line is imported.
        If SwErroreComando = False Then
            ProgressBarCaricamentoDati.Value = 0
            ProgressBarCaricamentoDati.Visible = True
            SwAggiornamentoInEsecuzione = True

            ' Seleziona l'Area Iniziale in cui effetture lo scarico
            NomeAreaIniziale = FormImportDatiSceltaAreaIniziale.ShowDialogConDati(My.Resources.Scarico) ' Scarico

            ' Elabora il file di import riga per riga
            Application.DoEvents()
            ' Reopens the file for the data pass with Encoding.Default as the fallback. The True
            ' argument lets a byte order mark select the encoding instead, so a file saved as
            ' UTF-8 or UTF-16 with a BOM is decoded by its mark.
            StreamFileInputDati = New IO.StreamReader(NomeFileBinarioCompleto, System.Text.Encoding.Default, True)


            ' The first line is read and discarded when present, so records start at the second
            ' line. If the file has at most one line, RigaLetturaFileInputDati ends as Nothing and
            ' the loop body never runs.
            CounterRigaCorrentePerGriglia = 1
            RigaLetturaFileInputDati = StreamFileInputDati.ReadLine
            If RigaLetturaFileInputDati Is Nothing = False Then
                RigaLetturaFileInputDati = StreamFileInputDati.ReadLine()
            End If


            ' From here the counter matches the file line of the record in hand: 2 for the first
            ' record, 3 for the next, and so on. Messages and log rows quote this number.
            CounterRigaCorrentePerGriglia = 2
            ' Colloca nel log l'intestazione dell'operazione di scrittura sul database
            ScriviIntestazioneLog()

            ' Colloca nel log un comando di inizio scrittura su database
            RigaLogStorico = My.Resources.Inizio_caricamento_dati_nel_database & " " & NomeServer_internal & "\" & NomeDataBase_internal
            ScriviRigaLog(0, TipoRigaLog.RIGA_INFO, RigaLogStorico)
#End Region

            ' Inizia il caricamento dei dati dal file di testo 
            While ((RigaLetturaFileInputDati Is Nothing = False) And (SwErrore = False) And (SwInterruzioneUtente = False))
                ' The loop ends when the file runs out, when SwErrore is still true after the
                ' end-of-line prompt, or when SwInterruzioneUtente is set. The wait cursor is set
                ' at the start of every line and restored to Default after the loop.
                ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                ' Fields are taken in fixed order. PrimoCampo yields the current first field and
                ' TuttoIlResto replaces the line with what follows it, so adding or reordering a
                ' column means moving the matching pair here. The organization alone is not
                ' trimmed at this point; the emptiness test below trims it.
                StringaOrganizzazione = PrimoCampo(RigaLetturaFileInputDati)
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaArea = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaSito = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaBuilding = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaPiano = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaRoom = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaPostazione = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                ' Custom value types are read as 2 to 8 first, then 1, then 9. This follows the
                ' column order of the file, not the numeric order of the names.
                StringaTipoCustomValue2 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue3 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue4 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue5 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue6 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue7 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue8 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue1 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoCustomValue9 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoHardware = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaMarcaHardware = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaModelloHardware = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaStatoHardware = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaDescrizioneModelloHardware = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                ' The "not defined" names feed the cost centre, contract, priority, coverage,
                ' supplier and support group steps. In the file, priority comes before coverage,
                ' and supplier before support group, unlike the order of the steps below.
                StringaCentroCostoNonDefinito = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaCentroSubCostoNonDefinito = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaCentroSubSubCostoNonDefinito = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTipoContrattoNonDefinito = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaPrioritaNonDefinita = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaCoperturaNonDefinita = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaFornitoreNonDefinito = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaGruppoSupportoNonDefinito = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaTagAssetInserimento = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                Try
                    ' Any text CDate cannot parse, including an empty field, becomes
                    ' ModuloInizio.DATA_DUMMY instead of stopping the import. CDate follows the
                    ' current culture, so day and month order depend on the user's regional
                    ' settings.
                    DataPrimoAvvioOggetto = CDate(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                Catch
                    DataPrimoAvvioOggetto = ModuloInizio.DATA_DUMMY
                End Try
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                Try
                    DataSpegnimentoOggetto = CDate(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                Catch
                    DataSpegnimentoOggetto = ModuloInizio.DATA_DUMMY
                End Try
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                ' Val reads the leading number and yields 0 for text that does not start with one.
                ' The Double is then converted implicitly to Byte: "1" gives 1 and "yes" gives 0.
                OggettoDaMonitorare = Val(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                CodificaIstanza = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                ' Each of the two flags is true only when the field's value rounds to 1. An empty
                ' field gives false, "1" gives true, and "2" or "x" give false. "1.4" also gives
                ' true, because CInt rounds 1.4 to 1.
                If Trim(PrimoCampo(RigaLetturaFileInputDati)) = "" Then
                    SwNonInventariato = False
                Else
                    If CInt(Val(Trim(PrimoCampo(RigaLetturaFileInputDati)))) = 1 Then
                        SwNonInventariato = True
                    Else
                        SwNonInventariato = False
                    End If
                End If
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                If Trim(PrimoCampo(RigaLetturaFileInputDati)) = "" Then
                    SwAccettatoServizio = False
                Else
                    If CInt(Val(Trim(PrimoCampo(RigaLetturaFileInputDati)))) = 1 Then
                        SwAccettatoServizio = True
                    Else
                        SwAccettatoServizio = False
                    End If
                End If
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                ' Identifiers are cut to fixed lengths before any search or write. The serial
                ' number is cut to 15 characters, the NetBIOS name to 20, and the computer object
                ' and code to 50. Strings.Left leaves shorter values unchanged.
                StringaSerialNumber = Strings.Left(Trim(PrimoCampo(RigaLetturaFileInputDati)), 15)

                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                Dim DescrizioneComponente As String = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                Dim DescrizioneTestina As String = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                ' The current tag asset is a search key passed to every search, but it does not
                ' count as an identifier in the presence test below.
                StringaTagAssetAttuale = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                OsLicensingNumber = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                OSStatus = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                OSLicenseMode = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                CPU = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                ' Val's Double is converted to Long with VB rounding to even: "7.5" becomes 8 and
                ' "6.5" becomes 6. Text without a leading number gives 0.
                idCPU = Val(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                CodBonus = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                Try
                    ' Val returns a Double that is narrowed to Short. A value outside -32768 to
                    ' 32767, such as 40000, throws OverflowException, which is caught and leaves
                    ' 0, the value Nothing takes for a Short.
                    UnitàMisuraRAM = Val(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                Catch
                    UnitàMisuraRAM = Nothing
                End Try
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                FreqCPU = Val(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaNomeNetBIOS = Strings.Left(Trim(PrimoCampo(RigaLetturaFileInputDati)), 20)
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaMACAddress = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                SpessoreCPU = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaOggettoComputerEsatto = Strings.Left(Trim(PrimoCampo(RigaLetturaFileInputDati)), 50)
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaCodice = Strings.Left(Trim(PrimoCampo(RigaLetturaFileInputDati)), 50)
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                Try
                    ' An empty or malformed GUID text makes the Guid constructor throw. The line
                    ' then carries ModuloInizio.GUID_NULLO, which the identifier test below treats
                    ' as no value.
                    SIDCustomValue1 = New Guid(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                Catch
                    SIDCustomValue1 = ModuloInizio.GUID_NULLO
                End Try
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                TipoDatoComputer = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                Try
                    DataUltimoAvvioOggetto = CDate(Trim(PrimoCampo(RigaLetturaFileInputDati)))
                Catch
                    DataUltimoAvvioOggetto = ModuloInizio.DATA_DUMMY
                End Try
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaValoreCustomValue1 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaValoreCustomValue2 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaValoreCustomValue3 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaValoreCustomValue4 = Trim(PrimoCampo(RigaLetturaFileInputDati))
                RigaLetturaFileInputDati = TuttoIlResto(RigaLetturaFileInputDati)
                StringaValoreCustomValue5 = Trim(PrimoCampo(RigaLetturaFileInputDati))

                ' A line without an organization cannot be placed. It is reported in a message box
                ' and in the log with its line number, and SwErrore then skips every later step.
                ' The prompt after the line decides whether the import goes on.
                If Trim(StringaOrganizzazione) = "" Then
                    ' Se l'organizzazione è nulla
                    StringaErrore = My.Resources.Trovata_organizzazione_con_descrizione_nulla_alla_riga & " " & CounterRigaCorrentePerGriglia & _
                                     ". " & _
                                     My.Resources.Impossibile_proseguire_Controllare_il_formato_ed_il_contenuto_del_file_di_importazione
                    ' Stampa il messaggio di errore
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(StringaErrore, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)


                    Application.DoEvents()
                    ' Lo manda sull'entry log
                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                    ' Imposta la variabile per uscire dalla WHILE CICLO LETTURA DATI
                    SwErrore = True
                Else
                    ' Se invece l'organizzazione è specificata ...
                    If SwAggiorna = True Then
                        SwAggiorna = False
                    End If

                    ' Cercare nel database l'organizzazione specificata all'interno 
                    ' del file di import
                    SQLCommand = "Select SIDOrganizzazione"
                    SQLCommand &= " from Organizzazioni"
                    SQLCommand = SQLCommand & " where DescrizioneOrganizzazione = @DescrizioneOrganizzazione"
                    ' The description is sent as a parameter, so quotes in organization names need
                    ' no escaping. The same SQL text in SQLCommand is reused on the second
                    ' connection to read back a newly created organization.
                    Comando = New SqlCommand(SQLCommand, ConnessioneSQL)
                    Comando.Parameters.AddWithValue("@DescrizioneOrganizzazione", StringaOrganizzazione)
                    ' Apre il record set di importazione
                    Try
                        RecordSetOrganizzazione = Comando.ExecuteReader
                    Catch MyEccezione As Exception
                        SwErroreComando = True
                        MessaggioErroreComandoSQL = MyEccezione.Message
                    End Try

                    If SwErroreComando = False Then
                        With RecordSetOrganizzazione
                            ' Se il record set non è "end of file"
                            If .HasRows = True Then
                                ' Seleziona il primo record dell'elenco restituito dalla query
                                .Read()

                                ' Only the first returned row is used. If several organizations
                                ' share a description, the SID of whichever row the server returns
                                ' first is taken.
                                SIDOrganizzazione = .GetGuid(0)

                                ' The overwrite question is asked only when the existing
                                ' organization differs from the last one confirmed. For lines X,
                                ' X, Y where both already exist, it is asked once for X and once
                                ' for Y. Answering No, or cancelling the import-type dialog, sets
                                ' SwErrore and SwInterruzioneUtente, so the loop ends after this
                                ' line.
                                If SIDOrganizzazione <> SIDOrganizzazionePrecedentementeInserito Then
                                    ' L'organizzazione già esisteva, p.es. reinvio del file di callback

                                    GrigliaDatiVB.AutoResizeColumns()
                                    RisultatoBottoneSceltoNellaMsgBox = MsgBox(My.Resources.Attenzione_l_organizzazione & " '" & StringaOrganizzazione & "' " & _
                                                                               My.Resources.esiste_già_Continuando_con_l_importazione_i_suoi_elementi_potrebbero_essere_sovrascritti_Vuoi_proseguire, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    If RisultatoBottoneSceltoNellaMsgBox = MsgBoxResult.No Then
                                        SwErrore = True
                                        SwInterruzioneUtente = True
                                    Else
                                        ' The chosen import type replaces
                                        ' ScelteSelezioneTipoImport for this line and all later
                                        ' ones, until another existing organization is confirmed.
                                        ScelteSelezioneTipoImport = FormCaricamentoDatiDialogSelezioneTipoImport.ShowDialogConDati()
                                        If ScelteSelezioneTipoImport <> BottoniDialogTipoImportDaEseguire.BUTTON_ANNULLA_AZIONE Then
                                            SIDOrganizzazionePrecedentementeInserito = SIDOrganizzazione
                                        Else
                                            SwErrore = True
                                            SwInterruzioneUtente = True
                                        End If
                                    End If
                                End If

                            Else
                                ' Se il record set è "end of file" vuol dire che deve essere
                                ' creata una nuova ORGANIZZAZIONE
                                RigaLogStorico = My.Resources.Creazione_organizzazione & " " & StringaOrganizzazione & "."
                                ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_INFO, RigaLogStorico)
                                ' Creates the organization, passing GUID_NULLO as its SID, the
                                ' file's name, the literal "ST" and a fixed set of resource texts.
                                ' It is called while RecordSetOrganizzazione is still open on
                                ' ConnessioneSQL.
                                SP.SPOrganizzazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, ModuloInizio.GUID_NULLO, StringaOrganizzazione, My.Resources.Centro_di_costo_non_definito, My.Resources.Tipo_di_problema_non_definito, _
                                                                 My.Resources.Tipo_di_gruppo_di_supporto_predefinito, My.Resources.Tipo_di_gruppo_di_supporto_predefinito, My.Resources.Gruppo_di_supporto_predefinito, My.Resources.Fornitore_predefinito, _
                                                                 My.Resources.Contratto_predefinito, My.Resources.Priorità_predefinita, My.Resources.Copertura_predefinita, "ST", My.Resources.Ticket_di_supporto, My.Resources.Sospensione_amministrativa, _
                                                                 My.Resources.Sospensione_per_riapertura_ticket, My.Resources.Tipo_di_flag_non_definito)

                                ' Controlla la presenza di errore durante l'elaborazione
                                ' del comando MS SQL
                                If SP.ErroreProcedura = True Then
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                                    SwErrore = True
                                End If

                                If SwErrore = False Then

                                    ' Reads back the new SID on ConnessioneSQL_CMD, because the
                                    ' first connection still holds its open reader. Storing the
                                    ' SID in SIDOrganizzazionePrecedentementeInserito lets later
                                    ' lines for the same organization pass without the overwrite
                                    ' question.
                                    CMD = New SqlCommand(SQLCommand, ConnessioneSQL_CMD)
                                    CMD.Parameters.AddWithValue("@DescrizioneOrganizzazione", StringaOrganizzazione)
                                    Try
                                        RecordSetCMD = CMD.ExecuteReader
                                    Catch MyEccezione As Exception
                                        SwErroreComando = True
                                        MSGErrore_CMD = MyEccezione.Message
                                    End Try
                                    If SwErroreComando = False Then
                                        With RecordSetCMD
                                            ' Se il record set non è "end of file"
                                            If .HasRows = True Then
                                                ' Seleziona il primo record dell'elenco restituito dalla query
                                                .Read()

                                                SIDOrganizzazione = .GetGuid(0)

                                                SIDOrganizzazionePrecedentementeInserito = SIDOrganizzazione
                                            Else
                                                ' Se si verifica questa eventualità allora la funzione di
                                                ' inserimento non è andata a buon fine anche se non sono stati
                                                ' rilevati errori in fase di elaborazione.
                                                SwErrore = True
                                            End If
                                            ' Closing this reader frees ConnessioneSQL_CMD for the
                                            ' next organization that has to be created.
                                            .Close()
                                        End With
                                    Else
                                        ' Si è verificato un errore, scrive le informazioni nell'Entry Log
                                        GrigliaDatiVB.AutoResizeColumns()
                                        MsgBox(MSGErrore_CMD, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                                        Application.DoEvents()
                                        ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_ERRORE, MSGErrore_CMD)
                                        SwErrore = True
                                    End If
                                Else
                                    RigaLogStorico = My.Resources.Errori_durante_la_creazione_dell_organizzazione & " " & StringaOrganizzazione & ". " & _
                                                     My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & SP.DescrizioneErrore & "."
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(RigaLogStorico, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_ERRORE, RigaLogStorico)
                                    SwErrore = True
                                End If
                            End If
                            ' This Close runs on every path through the With block. The next
                            ' line's query on ConnessioneSQL needs it, since that connection
                            ' cannot open a second reader.
                            .Close()
                        End With
                    Else
                        ' Se il record set non è stato aperto con successo solleva un errore
                        SwErrore = True
                        ' A query that failed to execute logs the stored SQL error message for
                        ' this line and stops the rest of the line's steps.
                        ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_ERRORE, MessaggioErroreComandoSQL)
                    End If
                End If

                ' The location chain runs top-down, and each step receives the SIDs and names of
                ' every level above it. So area must precede site, site must precede building, and
                ' so on. Each function returns True on success, and the Not turns failure into
                ' SwErrore.
                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaArea(CounterRigaCorrentePerGriglia, NomeAreaIniziale, _
                                                    SIDOrganizzazione, StringaOrganizzazione, _
                                                    SIDArea, StringaArea)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaSito(CounterRigaCorrentePerGriglia, NomeAreaIniziale, _
                                                    SIDOrganizzazione, StringaOrganizzazione, _
                                                    SIDArea, StringaArea, SIDSito, StringaSito)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaBuilding(CounterRigaCorrentePerGriglia, NomeAreaIniziale, _
                                                        SIDOrganizzazione, StringaOrganizzazione, _
                                                        SIDArea, StringaArea, SIDSito, StringaSito, SIDBuilding, StringaBuilding)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaPiano(CounterRigaCorrentePerGriglia, NomeAreaIniziale, _
                                                     SIDOrganizzazione, StringaOrganizzazione, _
                                                     SIDArea, StringaArea, SIDSito, StringaSito, SIDBuilding, StringaBuilding, _
                                                     SIDPiano, StringaPiano)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaRoom(CounterRigaCorrentePerGriglia, NomeAreaIniziale, _
                                                    SIDOrganizzazione, StringaOrganizzazione, _
                                                    SIDArea, StringaArea, SIDSito, StringaSito, SIDBuilding, StringaBuilding, _
                                                    SIDPiano, StringaPiano, SIDRoom, StringaRoom)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    ' Hardware type, make and model form a second chain. Make receives the type.
                    ' Model receives type and make, plus the status and model description read
                    ' from the file.
                    SwErrore = Not CreaAggiornaTipoHardware(CounterRigaCorrentePerGriglia, _
                                                            SIDOrganizzazione, StringaOrganizzazione, _
                                                            SIDTipoHardware, StringaTipoHardware)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaProduttoreHardware(CounterRigaCorrentePerGriglia, _
                                                                  SIDOrganizzazione, StringaOrganizzazione, _
                                                                  SIDTipoHardware, StringaTipoHardware, _
                                                                  SIDMarcaHardware, StringaMarcaHardware)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaModelloHardware(CounterRigaCorrentePerGriglia, _
                                                               SIDOrganizzazione, StringaOrganizzazione, _
                                                               SIDTipoHardware, StringaTipoHardware, _
                                                               SIDMarcaHardware, StringaMarcaHardware, _
                                                               SIDModelloHardware, StringaModelloHardware, _
                                                               StringaStatoHardware, StringaDescrizioneModelloHardware)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    ' Cost centre levels are nested the same way. The sub-centre step receives the
                    ' centre, and the sub-sub-centre step receives both.
                    SwErrore = Not CreaAggiornaCentroCosto(CounterRigaCorrentePerGriglia, _
                                                           SIDOrganizzazione, StringaOrganizzazione, _
                                                           SIDCentroCostoNonDefinito, StringaCentroCostoNonDefinito)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaCentroSubCosto(CounterRigaCorrentePerGriglia, _
                                                              SIDOrganizzazione, StringaOrganizzazione, _
                                                              SIDCentroCostoNonDefinito, StringaCentroCostoNonDefinito, _
                                                              SIDCentroSubCostoNonDefinito, StringaCentroSubCostoNonDefinito)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaCentroSubSubCosto(CounterRigaCorrentePerGriglia, _
                                                                 SIDOrganizzazione, StringaOrganizzazione, _
                                                                 SIDCentroCostoNonDefinito, StringaCentroCostoNonDefinito, _
                                                                 SIDCentroSubCostoNonDefinito, StringaCentroSubCostoNonDefinito, _
                                                                 SIDCentroSubSubCostoNonDefinito, StringaCentroSubSubCostoNonDefinito)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    ' The contract step runs before priority and coverage, because both of those
                    ' receive the contract type's SID and name.
                    SwErrore = Not CreaAggiornaContratto(CounterRigaCorrentePerGriglia, SIDOrganizzazione, StringaOrganizzazione, _
                                                         SIDTipoContrattoNonDefinito, StringaTipoContrattoNonDefinito)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaPriorità(CounterRigaCorrentePerGriglia, SIDOrganizzazione, StringaOrganizzazione, _
                                                        SIDTipoContrattoNonDefinito, StringaTipoContrattoNonDefinito, _
                                                        SIDPrioritaNonDefinita, StringaPrioritaNonDefinita)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaCopertura(CounterRigaCorrentePerGriglia, SIDOrganizzazione, StringaOrganizzazione, _
                                                         SIDTipoContrattoNonDefinito, StringaTipoContrattoNonDefinito, _
                                                         SIDCoperturaNonDefinita, StringaCoperturaNonDefinita)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    ' Supplier and support group receive only the organization besides their own
                    ' values.
                    SwErrore = Not CreaAggiornaFornitore(CounterRigaCorrentePerGriglia, SIDOrganizzazione, StringaOrganizzazione, _
                                                         SIDFornitoreNonDefinito, StringaFornitoreNonDefinito)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    SwErrore = Not CreaAggiornaGruppoSupporto(CounterRigaCorrentePerGriglia, SIDOrganizzazione, StringaOrganizzazione, _
                                                              SIDGruppoSupportoNonDefinito, StringaGruppoSupportoNonDefinito)
                End If

                If SwErrore = False And SwInterruzioneUtente = False Then
                    ' The location SIDs are copied into the _InPostazione variables before the
                    ' workstation step. The hardware searches use these copies from here on. The
                    ' log path below still tests SIDArea and SIDPostazione.
                    SIDArea_InPostazione = SIDArea
                    SIDSito_InInfrastruttura_InPostazione = SIDSito
                    SIDBuilding_InPostazione = SIDBuilding
                    SIDPiano_InPostazione = SIDPiano
                    SIDRoom_InPostazione = SIDRoom
                    SwErrore = Not CreaAggiornaPostazione(CounterRigaCorrentePerGriglia, BottoneSceltaOggettoSimilePostazione, SwInterruzioneUtenteBottoneNO_SelezionatoOggettoSimile, SIDOrganizzazione, StringaOrganizzazione, _
                                                          SIDArea_InPostazione, StringaArea, NomeAreaIniziale, _
                                                          SIDSito_InInfrastruttura_InPostazione, StringaSito, SIDBuilding_InPostazione, _
                                                          StringaBuilding, SIDPiano_InPostazione, StringaPiano, SIDRoom_InPostazione, _
                                                          StringaRoom, SIDPostazione, StringaPostazione, StringaTipoCustomValue1, _
                                                          StringaTipoCustomValue2, StringaTipoCustomValue3, StringaTipoCustomValue4, StringaTipoCustomValue5, _
                                                          StringaTipoCustomValue6, StringaTipoCustomValue7, StringaTipoCustomValue8, StringaTipoCustomValue9)
                End If


                If SwErrore = False And SwInterruzioneUtente = False Then
                    ' A line is treated as hardware only if at least one identifier is present:
                    ' computer object, code, serial number, NetBIOS name, or a custom value 1 SID
                    ' other than GUID_NULLO. Tag asset or MAC address alone do not qualify, and
                    ' such a line is logged as a warning and skipped.
                    If Trim(StringaOggettoComputerEsatto) <> "" Or Trim(StringaCodice) <> "" Or _
                         Trim(StringaSerialNumber) <> "" Or Trim(StringaNomeNetBIOS) <> "" Or _
                         SIDCustomValue1 <> ModuloInizio.GUID_NULLO Then

                        StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO
                        ' Controlla la presenza dell'oggetto hardware nelle condizioni ESATTE.  --------------
                        If OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, _
                                                                              SIDArea_InPostazione, SIDSito_InInfrastruttura_InPostazione, SIDBuilding_InPostazione, _
                                                                              SIDPiano_InPostazione, SIDRoom_InPostazione, SIDPostazione, SIDOggettoHardwareTrovato, _
                                                                              StringaOggettoComputerEsatto, StringaCodice, StringaTagAssetAttuale, _
                                                                              StringaSerialNumber, StringaNomeNetBIOS, _
                                                                              SIDCustomValue1) Then

                            StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_ESATTA
                            ' For an exact hit in the current workstation, the target location is
                            ' this workstation and the write is aimed at the hardware SID just
                            ' found. No dialog is involved.
                            SIDArea_InPostazione_Originale = SIDArea_InPostazione
                            SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione
                            SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione
                            SIDPiano_InPostazione_Originale = SIDPiano_InPostazione
                            SIDRoom_InPostazione_Originale = SIDRoom_InPostazione
                            SIDPostazione_Originale = SIDPostazione
                            SIDPostazione_DaPostazioneOriginale = SIDOggettoHardwareTrovato
                            StringaOggettoComputerEsatto_Originale = StringaOggettoComputerEsatto
                            StringaCodice_Originale = StringaCodice
                            StringaTagAssetAttuale_Originale = StringaTagAssetAttuale
                            StringaSerialNumber_Originale = StringaSerialNumber
                            StringaNomeNetBIOS_Originale = StringaNomeNetBIOS
                            SIDCustomValue1_Originale = SIDCustomValue1

                        ElseIf OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, _
                                                                                   SIDArea_InPostazione_Precedente, SIDSito_InInfrastruttura_InPostazione_Precedente, SIDBuilding_InPostazione_Precedente, _
                                                                                   SIDPiano_InPostazione_Precedente, SIDRoom_InPostazione_Precedente, SIDPostazione_Precedente, SIDOggettoHardwarePrecedente, _
                                                                                   StringaOggettoComputerEsatto, StringaCodice, StringaTagAssetAttuale, _
                                                                                   StringaSerialNumber, StringaNomeNetBIOS, _
                                                                                   SIDCustomValue1) Then

                            ' For an exact hit elsewhere, the target location is still the current
                            ' workstation, while the hardware SID is the one found in the other
                            ' workstation. The transfer step decides whether to move the object or
                            ' update it where it is.
                            StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA
                            SIDArea_InPostazione_Originale = SIDArea_InPostazione
                            SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione
                            SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione
                            SIDPiano_InPostazione_Originale = SIDPiano_InPostazione
                            SIDRoom_InPostazione_Originale = SIDRoom_InPostazione
                            SIDPostazione_Originale = SIDPostazione
                            SIDPostazione_DaPostazioneOriginale = SIDOggettoHardwarePrecedente
                            StringaOggettoComputerEsatto_Originale = StringaOggettoComputerEsatto
                            StringaCodice_Originale = StringaCodice
                            StringaTagAssetAttuale_Originale = StringaTagAssetAttuale
                            StringaSerialNumber_Originale = StringaSerialNumber
                            StringaNomeNetBIOS_Originale = StringaNomeNetBIOS
                            SIDCustomValue1_Originale = SIDCustomValue1
                        Else

                            ' Se non è stato trovato in condizioni ESATTE
                            ' Controlla la presenza dell'oggetto hardware nelle condizioni SIMILI.  --------------
                            StringaOggettoComputerEsattoSIMILE = StringaOggettoComputerEsatto
                            ' The similar searches receive these copies, so the line's own
                            ' identifiers stay as read. The dialog message later prints the copies
                            ' as the similar object's description.
                            StringaCodiceSIMILE = StringaCodice
                            StringaTagAssetAttualeSIMILE = StringaTagAssetAttuale
                            StringaSerialNumberSIMILE = StringaSerialNumber
                            StringaNomeNetBIOSSIMILE = StringaNomeNetBIOS

                            If OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, _
                                                                                  SIDArea_InPostazione, SIDSito_InInfrastruttura_InPostazione, SIDBuilding_InPostazione, _
                                                                                  SIDPiano_InPostazione, SIDRoom_InPostazione, SIDPostazione, SIDOggettoHardwareSimileTrovato, _
                                                                                  StringaOggettoComputerEsattoSIMILE, StringaCodiceSIMILE, StringaTagAssetAttualeSIMILE, _
                                                                                  StringaSerialNumberSIMILE, StringaNomeNetBIOSSIMILE, SIDCustomValue1SIMILE) Then

                                StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA
                                SIDArea_InPostazione_Originale = SIDArea_InPostazione
                                SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione
                                SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione
                                SIDPiano_InPostazione_Originale = SIDPiano_InPostazione
                                SIDRoom_InPostazione_Originale = SIDRoom_InPostazione
                                SIDPostazione_Originale = SIDPostazione
                                SIDPostazione_DaPostazioneOriginale = SIDOggettoHardwareSimileTrovato
                                StringaOggettoComputerEsatto_Originale = StringaOggettoComputerEsatto
                                StringaCodice_Originale = StringaCodice
                                StringaTagAssetAttuale_Originale = StringaTagAssetAttuale
                                StringaSerialNumber_Originale = StringaSerialNumber
                                StringaNomeNetBIOS_Originale = StringaNomeNetBIOS
                                SIDCustomValue1_Originale = SIDCustomValue1
                            ElseIf OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, _
                                                                                       SIDArea_InPostazione_Precedente, SIDSito_InInfrastruttura_InPostazione_Precedente, SIDBuilding_InPostazione_Precedente, _
                                                                                       SIDPiano_InPostazione_Precedente, SIDRoom_InPostazione_Precedente, SIDPostazione_Precedente, SIDOggettoHardwarePrecedente, _
                                                                                       StringaOggettoComputerEsattoSIMILE, StringaCodiceSIMILE, StringaTagAssetAttualeSIMILE, _
                                                                                       StringaSerialNumberSIMILE, StringaNomeNetBIOSSIMILE, SIDCustomValue1SIMILE) Then

                                StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA
                                SIDArea_InPostazione_Originale = SIDArea_InPostazione
                                SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione
                                SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione
                                SIDPiano_InPostazione_Originale = SIDPiano_InPostazione
                                SIDRoom_InPostazione_Originale = SIDRoom_InPostazione
                                SIDPostazione_Originale = SIDPostazione
                                SIDPostazione_DaPostazioneOriginale = SIDOggettoHardwarePrecedente
                                StringaOggettoComputerEsatto_Originale = StringaOggettoComputerEsatto
                                StringaCodice_Originale = StringaCodice
                                StringaTagAssetAttuale_Originale = StringaTagAssetAttuale
                                StringaSerialNumber_Originale = StringaSerialNumber
                                StringaNomeNetBIOS_Originale = StringaNomeNetBIOS
                                SIDCustomValue1_Originale = SIDCustomValue1
                            Else
                                ' No match at all. The write below then receives GUID_NULLO
                                ' instead of an existing hardware SID and is logged as a creation.
                                StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                SIDArea_InPostazione_Originale = SIDArea_InPostazione
                                SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione
                                SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione
                                SIDPiano_InPostazione_Originale = SIDPiano_InPostazione
                                SIDRoom_InPostazione_Originale = SIDRoom_InPostazione
                                SIDPostazione_Originale = SIDPostazione
                                SIDPostazione_DaPostazioneOriginale = ModuloInizio.GUID_NULLO
                                StringaOggettoComputerEsatto_Originale = StringaOggettoComputerEsatto
                                StringaCodice_Originale = StringaCodice
                                StringaTagAssetAttuale_Originale = StringaTagAssetAttuale
                                StringaSerialNumber_Originale = StringaSerialNumber
                                StringaNomeNetBIOS_Originale = StringaNomeNetBIOS
                                SIDCustomValue1_Originale = SIDCustomValue1
                            End If
                        End If

                        ' Only similar matches need confirmation. The message joins the line's
                        ' full description with the similar object's short description and asks
                        ' whether to update it or create a new one.
                        If StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA Or
                            StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then


                            StringaOggettoSimileScelta = My.Resources.L_oggetto_hardware_presente_nel_file_di_input
                            StringaOggettoSimileScelta &= " (" & ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                            StringaOggettoSimileScelta &= ") " & My.Resources.non_è_presente_nel_database_ma_è_presente_un_oggetto_simile
                            StringaOggettoSimileScelta &= " (" & ModuloFunzioniStringa.StringaOggettoHardwareRidotta(StringaSerialNumberSIMILE, StringaOggettoComputerEsattoSIMILE, StringaCodiceSIMILE, _
                                                                                                   StringaNomeNetBIOSSIMILE, SIDCustomValue1SIMILE)
                            StringaOggettoSimileScelta &= "). " & My.Resources.Vuoi_aggiornare_l_oggetto_presente_o_creare_un_oggetto_nuovo

                            ' Mostra un box di scelta per consentire all'utente
                            ' la scelta di come proseguire la fase di importazione dati.
                            If SwImpostaValorePredefinitoOggettoSimileScelto = False Then


                                ' The dialog is shown only while no default has been fixed.
                                ' Otherwise BottoneSceltaOggettoSimile still holds the previous
                                ' answer, or BUTTON_AGGIORNA if the dialog has never been shown.
                                BottoneSceltaOggettoSimile = FormCaricamentoDatiDialogOggettoHardwareSimileTrovato.ShowDialogConDati(My.Resources.Aggiornamento_hardware_simile, _
                                                                                                                                     StringaOggettoSimileScelta, IconeDialogOggettoSimileSelezione.ICONA_EXCLAMATION, SwImpostaValorePredefinitoOggettoSimileScelto)
                                Application.DoEvents()
                            End If
                            ' Choosing to create turns the similar hit into a new object in the
                            ' current workstation and drops the found hardware SID. Any other
                            ' answer keeps the similar hit as the object to update, or leads to
                            ' the skip handled next.
                            If BottoneSceltaOggettoSimile = BottoniDialogOggettoSimile.BUTTON_CREA Then
                                StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO
                                SIDArea_InPostazione_Originale = SIDArea_InPostazione
                                SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione
                                SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione
                                SIDPiano_InPostazione_Originale = SIDPiano_InPostazione
                                SIDRoom_InPostazione_Originale = SIDRoom_InPostazione
                                SIDPostazione_Originale = SIDPostazione
                                SIDPostazione_DaPostazioneOriginale = ModuloInizio.GUID_NULLO
                                StringaOggettoComputerEsatto_Originale = StringaOggettoComputerEsatto
                                StringaCodice_Originale = StringaCodice
                                StringaTagAssetAttuale_Originale = StringaTagAssetAttuale
                                StringaSerialNumber_Originale = StringaSerialNumber
                                StringaNomeNetBIOS_Originale = StringaNomeNetBIOS
                                SIDCustomValue1_Originale = SIDCustomValue1
                            End If
                        End If

                        ' BottoneSceltaOggettoSimile keeps its value across rows and starts as
                        ' BUTTON_AGGIORNA. A BUTTON_SALTA answer skips only rows still found as
                        ' similar; exact matches and new objects proceed.
                        If BottoneSceltaOggettoSimile <> BottoniDialogOggettoSimile.BUTTON_SALTA Or (StatoOggettoHardwareTrovatoInDB <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA And StatoOggettoHardwareTrovatoInDB <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA) Then
                            ' RigaLogStorico starts as the object's full description. Each branch
                            ' below wraps it into the final log message.
                            RigaLogStorico = ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, _
                                                                          StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                            ' Decision matrix. If the object is not found, update-only skips it
                            ' with a warning, while update-and-create or create-only create it. If
                            ' it is found (exact, or similar and kept), update-only or
                            ' update-and-create update it, and create-only skips it with a
                            ' warning. For example, an existing object with create-only selected
                            ' is left untouched.
                            SwOggettoComputerEsatto = False
                            ' CASO 1 nessun oggetto presente nel database
                            ' CASO 2 oggetto esatto o simile trovato nella stessa postazione o in una postazione diversa
                            If StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO Then
                                ' CASO 1 l'oggetto non è stato trovato. Procede con il normale inserimento.
                                Select Case ScelteSelezioneTipoImport
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO
                                        SwOggettoComputerEsatto = True
                                        ' The log path depends on the area. In the GUID_SISTEMA
                                        ' area it shows the organization plus the Carico or
                                        ' Scarico label, chosen by whether the workstation is
                                        ' GUID_POSTAZIONE_CARICO. Elsewhere it shows the full
                                        ' organization, area, site, building, floor, room and
                                        ' workstation path. Each branch below repeats this rule.
                                        If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                                            If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                                                RigaLogStorico = My.Resources.L_oggetto & " " & StringaOrganizzazione & "\" & My.Resources.Carico & "\" & RigaLogStorico & " " & My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            Else
                                                RigaLogStorico = My.Resources.L_oggetto & " " & StringaOrganizzazione & "\" & My.Resources.Scarico & "\" & RigaLogStorico & " " & My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                        Else
                                            RigaLogStorico = My.Resources.L_oggetto & " " & StringaOrganizzazione & "\" & StringaArea & "\" & StringaSito & "\" & StringaBuilding & "\" & StringaPiano & "\" & StringaRoom & "\" & StringaPostazione & "\" & RigaLogStorico & " " & My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                        End If
                                        ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_WARNING, RigaLogStorico)
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA, BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO
                                        SwOggettoComputerEsatto = False
                                        If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                                            If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                                                RigaLogStorico = My.Resources.Creazione_oggetto_hardware & " " & StringaOrganizzazione & "\" & My.Resources.Carico & "\" & RigaLogStorico
                                            Else
                                                RigaLogStorico = My.Resources.Creazione_oggetto_hardware & " " & StringaOrganizzazione & "\" & My.Resources.Scarico & "\" & RigaLogStorico
                                            End If
                                        Else
                                            RigaLogStorico = My.Resources.Creazione_oggetto_hardware & " " & StringaOrganizzazione & "\" & StringaArea & "\" & StringaSito & "\" & StringaBuilding & "\" & StringaPiano & "\" & StringaRoom & "\" & StringaPostazione & "\" & RigaLogStorico
                                        End If
                                        ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_INFO, RigaLogStorico)
                                End Select
                            Else
                                Select Case ScelteSelezioneTipoImport
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO, BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
                                        SwOggettoComputerEsatto = False
                                        If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                                            If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                                                RigaLogStorico = My.Resources.Aggiornamento_oggetto_hardware & " " & StringaOrganizzazione & "\" & My.Resources.Carico & "\" & RigaLogStorico
                                            Else
                                                RigaLogStorico = My.Resources.Aggiornamento_oggetto_hardware & " " & StringaOrganizzazione & "\" & My.Resources.Scarico & "\" & RigaLogStorico
                                            End If
                                        Else
                                            RigaLogStorico = My.Resources.Aggiornamento_oggetto_hardware & " " & StringaOrganizzazione & "\" & StringaArea & "\" & StringaSito & "\" & StringaBuilding & "\" & StringaPiano & "\" & StringaRoom & "\" & StringaPostazione & "\" & RigaLogStorico
                                        End If
                                        ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_INFO, RigaLogStorico)
                                        ' L'oggetto è stato trovato nel database in una postazione differente:
                                        ' verifica se deve essere trasferito da una postazione all'altra.
                                        If (StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA) Or (StatoOggettoHardwareTrovatoInDB = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA) Then
                                            ' Both workstation positions are formatted as readable
                                            ' strings for the transfer question and for the log
                                            ' messages that follow either answer.
                                            StringaPosizioneNuovaPostazione = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDPostazione)
                                            StringaVecchiaPosizionePostazione = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazionePrecedentementeInserito, SIDPostazione_Originale)
                                            ' The transfer dialog appears only until its default
                                            ' flag is set. After that, the remembered answer in
                                            ' BottoneSceltaTrasferimentoOggetto decides the
                                            ' transfer for every later object found elsewhere.
                                            If SwImpostaValorePredefinitoTrasferimentoOggettoScelto = False Then
                                                Dim FormCaricamentoDatiDialogTrasferimentoOggetto As New FormCaricamentoDatiDialogTrasferimentoOggetto

                                                ' Richiama la funzione di scelta trasferimento oggetto da una postazione
                                                ' ad un altra
                                                RigaLogStorico = My.Resources.L_oggetto_hardware_con & " " & ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                                                RigaLogStorico &= " " & My.Resources.è_presente_nella_postazione & " " & StringaVecchiaPosizionePostazione
                                                RigaLogStorico &= " " & My.Resources.ma_risulta_spostato_nella_postazione & " " & StringaPosizioneNuovaPostazione
                                                RigaLogStorico &= " " & My.Resources.in_base_al_file_di_input_corrente_Vuoi_effettuare_un_trasferimento
                                                GrigliaDatiVB.AutoResizeColumns()
                                                ' The dialog receives the location where the object
                                                ' is, the target location, the target workstation
                                                ' and the found hardware SID, together with the
                                                ' prepared question text. Its answer selects one of
                                                ' the two paths below.
                                                BottoneSceltaTrasferimentoOggetto = FormCaricamentoDatiDialogTrasferimentoOggetto.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, _
                                                                                                                                                     SIDArea_InPostazione_Precedente, SIDSito_InInfrastruttura_InPostazione_Precedente, SIDBuilding_InPostazione_Precedente, _
                                                                                                                                                     SIDPiano_InPostazione_Precedente, SIDRoom_InPostazione_Precedente, SIDPostazione_Precedente, _
                                                                                                                                                     SIDArea_InPostazione_Originale, SIDSito_InInfrastruttura_InPostazione_Originale, SIDBuilding_InPostazione_Originale, _
                                                                                                                                                     SIDPiano_InPostazione_Originale, SIDRoom_InPostazione_Originale, SIDPostazione, SIDPostazione_DaPostazioneOriginale, _
                                                                                                                                                     RigaLogStorico, CampoDatoLetturaFileTestoCompleto, SwImpostaValorePredefinitoTrasferimentoOggettoScelto)
                                                If BottoneSceltaTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then
                                                    RigaLogStorico = My.Resources.Trasferimento_oggetto_con & " " & ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                                                    RigaLogStorico &= " " & My.Resources.dalla_postazione & " " & StringaVecchiaPosizionePostazione
                                                    RigaLogStorico &= " " & My.Resources.alla_postazione & " " & StringaPosizioneNuovaPostazione & "."
                                                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_INFO, RigaLogStorico)
                                                Else
                                                    ' Aggiorna l'oggetto nella postazione in cui è già presente
                                                    SIDArea_InPostazione_Originale = SIDArea_InPostazione_Precedente
                                                    ' Declining the transfer retargets the write at the
                                                    ' location where the object already is. The hardware
                                                    ' is then updated in place rather than moved, and a
                                                    ' warning records the move that was not made.
                                                    SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione_Precedente
                                                    SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione_Precedente
                                                    SIDPiano_InPostazione_Originale = SIDPiano_InPostazione_Precedente
                                                    SIDRoom_InPostazione_Originale = SIDRoom_InPostazione_Precedente
                                                    SIDPostazione_Originale = SIDPostazione_Precedente

                                                    RigaLogStorico = My.Resources.L_oggetto_hardware_con & " " & ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                                                    RigaLogStorico &= " " & My.Resources.non_è_stato_trasferito_dalla_postazione & " " & StringaVecchiaPosizionePostazione
                                                    RigaLogStorico &= " " & My.Resources.alla_postazione & " " & StringaPosizioneNuovaPostazione & " " & My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_WARNING, RigaLogStorico)
                                                End If
                                            End If

                                            ' Se l'utente ha scelto di trasferire l'oggetto da postazione a postazione
                                            If BottoneSceltaTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then
                                                ' Moves the object from the _Precedente location to
                                                ' the target location, using the found hardware SID.
                                                ' A failure is shown and logged but does not set
                                                ' SwErrore, so the update that follows still runs
                                                ' against the target location.
                                                SP.SPHardwareSposta(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, _
                                                                    SIDArea_InPostazione_Precedente, SIDSito_InInfrastruttura_InPostazione_Precedente, SIDBuilding_InPostazione_Precedente, _
                                                                    SIDPiano_InPostazione_Precedente, SIDRoom_InPostazione_Precedente, SIDPostazione_Precedente, _
                                                                    SIDArea_InPostazione_Originale, SIDSito_InInfrastruttura_InPostazione_Originale, SIDBuilding_InPostazione_Originale, _
                                                                    SIDPiano_InPostazione_Originale, SIDRoom_InPostazione_Originale, SIDPostazione, SIDPostazione_DaPostazioneOriginale, _
                                                                    CampoDatoLetturaFileTestoCompleto, False)
                                                If SP.ErroreProcedura = True Then
                                                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                                                    RigaLogStorico = My.Resources.L_oggetto_hardware_con & " " & ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                                                    RigaLogStorico &= " " & My.Resources.non_è_stato_trasferito_dalla_postazione & " " & StringaVecchiaPosizionePostazione
                                                    RigaLogStorico &= " " & My.Resources.alla_postazione & " " & StringaPosizioneNuovaPostazione & " " & My.Resources.a_causa_del_seguente_errore & ": " & SP.DescrizioneErrore
                                                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_ERRORE, RigaLogStorico)
                                                Else
                                                    RigaLogStorico = My.Resources.Trasferimento_oggetto_con & " " & ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                                                    RigaLogStorico &= " " & My.Resources.dalla_postazione & " " & StringaVecchiaPosizionePostazione
                                                    RigaLogStorico &= " " & My.Resources.alla_postazione & " " & StringaPosizioneNuovaPostazione & "."
                                                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_INFO, RigaLogStorico)
                                                End If
                                            Else
                                                ' Without a transfer, the target is reset to the
                                                ' object's existing location, so the write that
                                                ' follows updates it where it already is.
                                                SIDArea_InPostazione_Originale = SIDArea_InPostazione_Precedente
                                                SIDSito_InInfrastruttura_InPostazione_Originale = SIDSito_InInfrastruttura_InPostazione_Precedente
                                                SIDBuilding_InPostazione_Originale = SIDBuilding_InPostazione_Precedente
                                                SIDPiano_InPostazione_Originale = SIDPiano_InPostazione_Precedente
                                                SIDRoom_InPostazione_Originale = SIDRoom_InPostazione_Precedente
                                                SIDPostazione_Originale = SIDPostazione_Precedente
                                                RigaLogStorico = My.Resources.L_oggetto_hardware_con & " " & ModuloFunzioniStringa.StringaOggettoHardwareEstesa(StringaTipoHardware, StringaMarcaHardware, StringaModelloHardware, StringaSerialNumber, StringaOggettoComputerEsatto, StringaCodice, StringaNomeNetBIOS, SIDCustomValue1)
                                                RigaLogStorico &= " " & My.Resources.non_è_stato_trasferito_dalla_postazione & " " & StringaVecchiaPosizionePostazione
                                                RigaLogStorico &= " " & My.Resources.alla_postazione & " " & StringaPosizioneNuovaPostazione & " " & My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_WARNING, RigaLogStorico)
                                            End If
                                            Application.DoEvents()
                                        End If
                                    ' Create-only never changes an existing object: it logs a
                                    ' warning and leaves SwOggettoComputerEsatto true, so the
                                    ' write below is skipped.
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO
                                        SwOggettoComputerEsatto = True
                                        If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                                            If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                                                RigaLogStorico = My.Resources.L_oggetto & " " & StringaOrganizzazione & "\" & My.Resources.Carico & "\" & RigaLogStorico & " " & My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            Else
                                                RigaLogStorico = My.Resources.L_oggetto & " " & StringaOrganizzazione & "\" & My.Resources.Scarico & "\" & RigaLogStorico & " " & My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                        Else
                                            RigaLogStorico = My.Resources.L_oggetto & " " & StringaOrganizzazione & "\" & StringaArea & "\" & StringaSito & "\" & StringaBuilding & "\" & StringaPiano & "\" & StringaRoom & "\" & StringaPostazione & "\" & RigaLogStorico & " " & My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                        End If
                                        ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_WARNING, RigaLogStorico)
                                End Select
                            End If

                            ' A single write serves both creation and update. The target is the
                            ' _Originale location, and the object is
                            ' SIDPostazione_DaPostazioneOriginale: an existing hardware SID, or
                            ' GUID_NULLO for a new object.
                            If SwOggettoComputerEsatto = False Then
                                ' The identifiers passed are the _Originale copies. Custom values
                                ' 1 and 5 sit next to the code, while 2, 3 and 4 come later,
                                ' interleaved with empty strings. Several slots are fixed as
                                ' GUID_NULLO, empty strings, zeros or DATA_DUMMY.
                                SP.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, _
                                                             SIDArea_InPostazione_Originale, SIDSito_InInfrastruttura_InPostazione_Originale, SIDBuilding_InPostazione_Originale, _
                                                             SIDPiano_InPostazione_Originale, SIDRoom_InPostazione_Originale, SIDPostazione_Originale, SIDPostazione_DaPostazioneOriginale, _
                                                             SIDTipoHardware, SIDMarcaHardware, SIDModelloHardware, False, False, _
                                                             ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, SIDCentroCostoNonDefinito, SIDCentroSubCostoNonDefinito, SIDCentroSubSubCostoNonDefinito, _
                                                             SIDTipoContrattoNonDefinito, SIDPrioritaNonDefinita, SIDCoperturaNonDefinita, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, _
                                                             SIDGruppoSupportoNonDefinito, SIDFornitoreNonDefinito, StringaTagAssetInserimento, _
                                                             DataPrimoAvvioOggetto, DataSpegnimentoOggetto, OggettoDaMonitorare, CodificaIstanza, _
                                                             SwNonInventariato, SwAccettatoServizio, StringaSerialNumber_Originale, StringaTagAssetAttuale_Originale, _
                                                             OsLicensingNumber, OSStatus, OSLicenseMode, CPU, idCPU, CodBonus, UnitàMisuraRAM, 0, 0, FreqCPU, _
                                                             StringaNomeNetBIOS_Originale, StringaMACAddress, SpessoreCPU, StringaOggettoComputerEsatto_Originale, "", _
                                                             TipoDatoComputer, DataUltimoAvvioOggetto, StringaValoreCustomValue1, StringaCodice_Originale, StringaValoreCustomValue5, _
                                                             SIDCustomValue1_Originale, ModuloInizio.GUID_NULLO, "", ModuloInizio.GUID_NULLO, "", ModuloInizio.GUID_NULLO, "", _
                                                             StringaValoreCustomValue2, "", StringaValoreCustomValue3, "", StringaValoreCustomValue4, _
                                                             ModuloInizio.DATA_DUMMY, ElencoCustomValue)
                                ' A failed write is shown to the user, logged with the wrapper's
                                ' message and marks the line as failed, which leads to the
                                ' stop-or-continue prompt.
                                If SP.ErroreProcedura = True Then
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                                    SwErrore = True
                                End If
                            End If
                        End If
                    Else
                        ' A line with no usable identifier is not an error. SwErrore stays false,
                        ' a warning with the line number is logged and the loop moves on.
                        SwErrore = False
                        RigaLogStorico = My.Resources.Trovato_hardware_con_serial_number_matricola_nome_NetBIOS_e_MAC_address_vuoti_alla_riga & " " & CounterRigaCorrentePerGriglia & _
                                         ". " & _
                                         My.Resources.Questo_elemento_non_può_essere_importato_e_non_verrà_quindi_considerato
                        ScriviRigaLog(CounterRigaCorrentePerGriglia, TipoRigaLog.RIGA_WARNING, RigaLogStorico)
                    End If
                End If

                ' The counter advances before the next read, so it matches the line number of the
                ' next record. The progress value is capped because the counter ends above the
                ' maximum: with 4 lines, the last record takes it from 4 to 5, and the maximum is
                ' 4.
                CounterRigaCorrentePerGriglia += 1

                ' Barra di progresso basata sul numero di linee
                If CounterRigaCorrentePerGriglia <= ProgressBarCaricamentoDati.Maximum Then
                    ProgressBarCaricamentoDati.Value = CounterRigaCorrentePerGriglia
                End If

                RigaLetturaFileInputDati = StreamFileInputDati.ReadLine

                ' After a failed line the user chooses. Yes keeps SwErrore true and the loop ends;
                ' No clears it and the import continues with the next line. A cancellation in
                ' SwInterruzioneUtente ends the loop whatever the answer.
                If SwErrore = True Then
                    If MsgBox(My.Resources.Vuoi_terminare_il_caricamento_dei_dati, MsgBoxStyle.YesNo Or _
                                                                                   MsgBoxStyle.Question Or _
                                                                                   MsgBoxStyle.ApplicationModal, _
                                                                                   My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwErrore = False
                    End If
                End If
            End While
            ' The interruption is logged once, after the loop, on row 0 rather than on a file
            ' line.
            If SwInterruzioneUtente = True Then
                ScriviRigaLog(0, TipoRigaLog.RIGA_ERRORE, My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente)
            End If
            ' UI state is restored whenever the connections had opened: the in-progress flag is
            ' cleared, the progress bar is hidden and the cursor is set back to default.
            GrigliaDatiVB.AutoResizeColumns()
            SwAggiornamentoInEsecuzione = False
            ProgressBarCaricamentoDati.Visible = False
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

            ' Chiude la connessione verso il database
            ConnessioneSQL.Close()
            ' Both connections close here, after every reader inside the loop has been closed.
            ConnessioneSQL_CMD.Close()

            ' The main window's structure tree is cleared and then reloaded through
            ' ModuloChiaviRegistro once the import has finished.
            ModuloInizio.FinestraMDIMain_global.Asset1.Albero.Nodes.Clear()
            With ModuloInizio.FinestraMDIMain_global
                ModuloChiaviRegistro.LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(.Asset1, False, False)

                ' The final message reports one of three outcomes: cancelled, ended by an error,
                ' or completed. The completed message shows CounterRigaCorrentePerGriglia as it
                ' stands after the loop.
                If SwInterruzioneUtente = False Then
                    If SwErrore = False Then
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_Numero_di_oggetti_creati_o_aggiornati & ": " & CounterRigaCorrentePerGriglia, MsgBoxStyle.Information Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_a_causa_di_un_errore, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                    End If
                Else
                    MsgBox(My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente, MsgBoxStyle.Exclamation Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
                End If
            End With
        End If
        ' Reached on both paths: after the data pass, or straight after a failed connection.
        StreamFileInputDati.Close()

        GrigliaDatiVB.AutoResizeColumns()
        ' Turns on automatic sorting for the first two grid columns. The empty Catch swallows the
        ' exception thrown when the grid has fewer than two columns.
        Try
            GrigliaDatiVB.Columns.Item(0).SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Item(1).SortMode = DataGridViewColumnSortMode.Automatic
        Catch MyException As Exception
        End Try
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub
End Class

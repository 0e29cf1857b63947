' Imports a text file of hardware inventory rows into the database, one row at a time, building
' each row's organization, location and catalog records before creating or updating the hardware
' object itself. CaricaDati first counts the file's lines to size the progress bar and opens two
' SQL connections. It then asks for the unload-area name, skips the first line, and splits every
' later line positionally with PrimoCampo and TuttoIlResto. The parsed values flow through a fixed
' chain of CreaAggiorna helpers, a four-stage object search, optional user dialogs and finally
' SPHardwareCreaOModifica_ASYNC. Form-level state (SwInterruzioneUtente,
' SwAggiornamentoInEsecuzione, the progress bar, the log grid) ties the loop to the rest of the
' form.
Partial Public Class FormCaricamentoDatiTabellaLogEreditato300
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Runs entirely on the UI thread and blocks on several modal dialogs and message boxes. It
    ''' relies on the form fields NomeServer_internal, NomeDataBase_internal,
    ''' ConnectionTimeOut_internal, FileBinario and NomeFileBinarioCompleto being set before the
    ''' call. The log helpers ScriviIntestazioneLog and ScriviRigaLog write to the form's grid.
    ''' </summary>
    Public Sub CaricaDati()
        ' Passed to CreaAggiornaPostazione together with StessaAzioneDaEseguireSeOggettoSimile;
        ' nothing else in this method reads it.
        Dim BottoneSelezionatoDialogOggettoSimile As BottoniDialogOggettoSimile

        ' Organization id of the current row. It is filled either from the lookup query or from
        ' the re-query after the organization is created, and every later CreaAggiorna call and
        ' search is scoped by it.
        Dim SiDOrganizzazioneLetto As Guid
        Dim SiDArea As Guid
        Dim SiDSito As Guid
        Dim SiDBuilding As Guid
        Dim SiDPiano As Guid
        Dim SiDRoom As Guid
        ' Compared with GUID_POSTAZIONE_CARICO only to choose between the Carico and Scarico
        ' labels in log text for system-area rows. No statement in this method assigns it.
        Dim SiDPostazioneCaricoCorrente As Guid

        ' The Carico ids are the location the file asks for. The Scarico ids are only filled by
        ' the "different workstation" searches and then treated as the object's present place. The
        ' Finale ids are where the object is finally written, chosen from one of the other two
        ' sets.
        Dim SiDAreaCarico As Guid
        Dim SiDAreaFinale As Guid
        Dim SiDAreaScarico As Guid
        Dim SiDSitoCarico As Guid
        Dim SiDSitoFinale As Guid
        Dim SiDSitoScarico As Guid
        Dim SiDBuildingCarico As Guid
        Dim SiDBuildingFinale As Guid
        Dim SiDBuildingScarico As Guid
        Dim SiDPianoCarico As Guid
        Dim SiDPianoFinale As Guid
        Dim SiDPianoScarico As Guid
        Dim SiDRoomCarico As Guid
        Dim SiDRoomFinale As Guid
        Dim SiDRoomScarico As Guid
        Dim SiDPostazioneCarico As Guid
        Dim SiDPostazioneFinale As Guid
        Dim SiDPostazioneScarico As Guid

        Dim SiDOggettoHardware As Guid
        ' Receivers for the id of a matched object, one per search kind. The two "different
        ' workstation" searches share SiDOggettoPostazioneDiversa.
        Dim SiDOggettoSimilePostazioneEsatta As Guid
        Dim SiDOggettoPostazioneDiversa As Guid
        Dim SiDOggettoPostazioneEsatta As Guid

        ' Only ever set by the similar-object search calls. After a similar match it is shown in
        ' the message as the identifier of the object already in the database.
        Dim IdentificativoOggettoHardwareAltroOggetto As Guid
        Dim IdentificativoOggettoHardware As Guid

        Dim SiDTipoHardware As Guid
        Dim SiDProduttoreHardware As Guid
        Dim SiDModelloHardware As Guid
        Dim SiDCentroCosto As Guid
        Dim SiDSubCentroCosto As Guid
        Dim SiDSubSubCentroCosto As Guid
        Dim SiDContratto As Guid
        Dim SiDCopertura As Guid
        Dim SiDPriorita As Guid
        Dim SiDGruppoSupporto As Guid
        Dim SiDFornitore As Guid

        Dim FormSceltaConnessione As New FormSceltaConnessione
        Dim FormScarico As New FormCaricamentoDatiNomeAreaScarico
        ' Kept across rows. When the user ticks "same action" in the transfer dialog, later rows
        ' reuse this value without asking again.
        Dim AzioneSelezionataDialogTrasferimentoOggetto As BottoniDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_NON_TRASFERIRE

        ' Sticky flag for the similar-object dialog. It is handed to the dialog, which can set it,
        ' and while it is True the dialog is no longer shown and
        ' AzioneSelezionataDialogOggettoSimile keeps its last value.
        Dim StessoTipoDiImportDaEseguireSeOggettoSimile As Boolean = False

        ' Defaults to update, so a similar match is treated as the same object unless the dialog
        ' returns BUTTON_CREA or BUTTON_SALTA.
        Dim AzioneSelezionataDialogOggettoSimile As BottoniDialogOggettoSimile = BottoniDialogOggettoSimile.BUTTON_AGGIORNA

        Dim StessaAzioneDaEseguireSeOggettoSimile As Boolean = False
        Dim StessaAzioneDaEseguireSeTrasferimento As Boolean = False

        ' Passed to both the transfer dialog and SPHardwareSposta, so whatever the dialog leaves
        ' in it reaches the move procedure.
        Dim GruppoStessaPosizioneDaControllare As String = ""
        Dim SwSkipLine As Boolean = False

        ' Used twice: first to count the lines of FileBinario, then to read the rows of
        ' NomeFileBinarioCompleto.
        Dim FileBinaryTemp As System.IO.StreamReader

        Dim LineaCorrente As String = ""
        Dim Stringa As String = ""

        Dim AreaScarico As String

        ' Two separate connections are kept because the organization lookup reader on
        ' ConnectionObject is still open when a newly created organization must be re-queried. A
        ' SqlConnection without MARS allows only one open DataReader at a time.
        Dim ConnectionObject As SqlClient.SqlConnection
        Dim SqlCommandMain As SqlClient.SqlCommand
        Dim ReadMain As SqlClient.SqlDataReader = Nothing
        Dim SwErroreSQL As Boolean = False
        Dim StringaErroreSQL As String = ""
        Dim StringaTemp As String = ""
        Dim Messaggio As String
        Dim ConnessioneAperta As Boolean = False

        Dim ConnectionObjectArea As SqlClient.SqlConnection
        Dim SqlCommandArea As SqlClient.SqlCommand
        Dim ReadArea As SqlClient.SqlDataReader = Nothing
        Dim StringaErroreSQLArea As String = ""

        Dim FormOggettoSimile As New FormCaricamentoDatiDialogOggettoSimile()

        Dim DialogTipoImportDaEseguire As New FormCaricamentoDatiSelezioneTipoImport
        ' Only replaced when the user confirms importing into an organization that already exists.
        ' Rows for organizations created by this run keep the previous choice, which starts as
        ' update-and-create.
        Dim TipoImportDaEseguire As BottoniDialogTipoImportDaEseguire = BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
        Dim MessaggioOggettoSimileDaVisualizzare As String = ""

        ' One empty CustomValues element, built once and passed unchanged to every hardware write.
        Dim custom222 As New XElement("CustomValues")

        ' Stored-procedure helper. Its calls report failure through ErroreProcedura and
        ' DescrizioneErrore, which the code checks after each call instead of catching exceptions.
        Dim SpStoredProcedure As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' It first holds the line count for the progress bar and afterwards holds the one-based
        ' file line of the row being processed, which is what every log row and error message
        ' quotes.
        Dim NumeroRigaInErrore As Long
        Dim SwErroreNelCaricamentoDeldato As Boolean

        Dim DescrizioneOrganizzazione As String
        Dim NomeArea As String
        Dim NomeSito As String
        Dim NomeBuilding As String
        Dim NomePiano As String
        Dim NomeRoom As String
        Dim NomePostazione As String

        ' Last organization the user confirmed or that was created. A row whose organization
        ' equals it skips the overwrite prompt.
        Dim SiDOrganizzazioneCaricoCorrente As Guid

        Dim StringaPosizioneIdentificativa As String
        Dim StringaPosizioneDaFile As String
        Dim CodicePostazione As String
        Dim DescrizionePostazione As String
        Dim NotePostazione As String
        Dim DescrizioneAttributiPostazione As String

        ' Result of the object search for the current row. It selects between the create and
        ' update branches, and BUTTON_CREA from the similar-object dialog can push it back to
        ' not-found.
        Dim StatoRicerca As StatoRicercaOggettoHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

        Dim SerialHardwareAltroOggetto As String = ""
        Dim SystemSerialNumberHardwareAltroOggetto As String = ""
        Dim AssetTagHardwareAltroOggetto As String = ""
        Dim NetBIOSNameHardwareAltroOggetto As String = ""
        Dim MACAddressHardwareAltroOggetto As String = ""

        Dim SerialTemp As String = ""
        Dim SystemSerialNumberTemp As String = ""
        Dim AssetTagTemp As String = ""
        Dim NetBiosNameTemp As String = ""
        Dim MACAddressTemp As String = ""
        Dim IdentificativoOggettoTemp As Guid

        Dim SerialHardware As String = ""
        Dim SystemSerialNumberHardware As String = ""
        Dim AssetTagHardware As String = ""
        Dim NetBIOSNameHardware As String = ""
        Dim MACAddressHardware As String = ""

        Dim NomeTipoHardware As String = ""
        Dim NomeProduttoreHardware As String = ""
        Dim NomeModelloHardware As String = ""
        Dim NotaModelloTemp As String = ""
        Dim TicketDiSupporto As String = ""
        Dim NomeCentroCosto As String = ""
        Dim NomeSubCentroCosto As String = ""
        Dim NomeSubSubCentroCosto As String = ""
        Dim NomeContratto As String = ""
        Dim NomeCopertura As String = ""
        Dim NomePriorita As String = ""
        Dim NomeGruppoSupporto As String = ""
        Dim NomeFornitore As String = ""
        Dim NomeTipoFlag As String = ""

        Dim DataInstallazione As DateTime
        Dim DataPrevistaRimozione As DateTime

        Dim IndiceMarca As Byte
        Dim Firmware As String = ""
        Dim SwAssetPositions As Boolean
        Dim SwAssetPositionsAutomatic As Boolean

        Dim Custom1 As String = ""
        Dim Custom2 As String = ""
        Dim Custom3 As String = ""
        Dim Custom4 As String = ""
        Dim NumeroMagazzino As Long
        Dim TipoPostazione As String = ""
        Dim PostazioneLogica As Short
        Dim TipoVistaPostazione As Short
        Dim SpazioTempIP As String = ""
        Dim SpazioTempSoftkey As String = ""
        Dim NomeOs As String = ""
        Dim DataScadenzaGaranzia As DateTime
        Dim NomeDBTadEASportScheda As String = ""
        Dim SerialeConsumabile As String = ""

        Dim SpazioTemp As String


        ' Reset at every call. SwInterruzioneUtente is a form field, and a True left over from an
        ' earlier run would end the loop before the first row.
        StessaAzioneDaEseguireSeTrasferimento = False
        StessoTipoDiImportDaEseguireSeOggettoSimile = False
        StessaAzioneDaEseguireSeOggettoSimile = False
        SwErroreNelCaricamentoDeldato = False
        SwInterruzioneUtente = False

        ' No organization is confirmed yet, so the first existing organization the file names
        ' triggers the overwrite question.
        SiDOrganizzazioneCaricoCorrente = GUID_NULLO


        ' Counting pass: the first ReadLine primes the loop and each further read adds one. A
        ' three-line file ends at 3 and an empty file at 0, so Maximum equals the number of lines.
        FileBinaryTemp = New System.IO.StreamReader(FileBinario)

        ' DoEvents lets queued window messages, including other handlers of this form, run before
        ' the long work starts.
        System.Windows.Forms.Application.DoEvents()
        NumeroRigaInErrore = 0
        LineaCorrente = FileBinaryTemp.ReadLine
        While (Not LineaCorrente Is Nothing)
            LineaCorrente = FileBinaryTemp.ReadLine()
            NumeroRigaInErrore = NumeroRigaInErrore + 1
        End While
        ProgressBarCaricamentoDati.Maximum = NumeroRigaInErrore
        FileBinaryTemp.Close()

        ' Both connections use the same connection string. A failure to open either one sets
        ' SwErroreSQL, and then the whole import block below is skipped.
        ConnectionObject = New SqlClient.SqlConnection(SpStoredProcedure.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnectionObject.Open()
        Catch ee As Exception
            SwErroreSQL = True
            StringaErroreSQL = ee.Message
        End Try

        ConnectionObjectArea = New SqlClient.SqlConnection(SpStoredProcedure.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnectionObjectArea.Open()
        Catch eee As Exception
            SwErroreSQL = True
            StringaErroreSQLArea = eee.Message
        End Try

        ' Only with both connections open does the import run; otherwise control jumps to the
        ' final grid and cursor tidy-up.
        If Not SwErroreSQL Then
            ProgressBarCaricamentoDati.Value = 0
            ProgressBarCaricamentoDati.Visible = True
            ' Form-level flag that stays True for the whole import and is cleared after the loop.
            SwAggiornamentoInEsecuzione = True

            ' The unload-area name chosen here is handed to CreaAggiornaArea, every later location
            ' helper and CreaAggiornaPostazione for every row.
            AreaScarico = FormScarico.ShowDialogConDati(My.Resources.Scarico)

            System.Windows.Forms.Application.DoEvents()

            ' The third argument lets a byte-order mark override Encoding.Default, so files saved
            ' with a BOM are read in their own encoding.
            FileBinaryTemp = New System.IO.StreamReader(NomeFileBinarioCompleto, System.Text.Encoding.Default, True)

            NumeroRigaInErrore = 1
            LineaCorrente = FileBinaryTemp.ReadLine
            If (Not LineaCorrente Is Nothing) Then LineaCorrente = FileBinaryTemp.ReadLine


            ' A partire dal numeo 2....
            NumeroRigaInErrore = 2
            ScriviIntestazioneLog()

            Stringa = My.Resources.Inizio_caricamento_dati_nel_database & " " & NomeServer_internal & "\" & NomeDataBase_internal
            ScriviRigaLog(0, TipoRigaLog.RIGA_INFO, Stringa)

            ' The row loop stops at end of file, after an error the user chose not to ignore, or
            ' after a user interruption. The plain And evaluates all three conditions on each
            ' pass.
            While ((Not LineaCorrente Is Nothing) And (Not SwErroreNelCaricamentoDeldato) And (Not SwInterruzioneUtente))

                ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                ' Fields are taken strictly by position. Each PrimoCampo takes the next field and
                ' TuttoIlResto drops it from LineaCorrente, so inserting or removing a column
                ' shifts every later value. The organization description is the only field not
                ' trimmed here; the untrimmed text is what the SQL lookup and the procedures
                ' receive.
                DescrizioneOrganizzazione = PrimoCampo(LineaCorrente)
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeArea = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeSito = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeBuilding = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomePiano = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeRoom = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomePostazione = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                DescrizionePostazione = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NotePostazione = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                CodicePostazione = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                DescrizioneAttributiPostazione = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeTipoHardware = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeProduttoreHardware = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeModelloHardware = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NotaModelloTemp = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                TicketDiSupporto = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeCentroCosto = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeSubCentroCosto = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeSubSubCentroCosto = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeContratto = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' In the file, priority comes before coverage and supplier before support group,
                ' which is not the order of the declarations above.
                NomePriorita = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeCopertura = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeFornitore = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeGruppoSupporto = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeTipoFlag = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' The string-to-DateTime conversion is implicit and culture-dependent. Empty or
                ' unparseable text throws and is replaced by DATA_DUMMY, which the hardware
                ' procedure then receives as the date.
                Try
                    DataInstallazione = Trim(PrimoCampo(LineaCorrente))
                Catch ex As Exception
                    DataInstallazione = DATA_DUMMY
                End Try
                LineaCorrente = TuttoIlResto(LineaCorrente)

                Try
                    DataPrevistaRimozione = Trim(PrimoCampo(LineaCorrente))
                Catch ex As Exception
                    DataPrevistaRimozione = DATA_DUMMY
                End Try
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' Val reads only the leading numeric part, so "7x" gives 7 and an empty field
                ' gives 0. The result must fit a Byte (0 to 255); a larger number raises
                ' OverflowException, and there is no Try here to catch it.
                IndiceMarca = Val(Trim(PrimoCampo(LineaCorrente)))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                Firmware = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' An empty field means False. Otherwise Val and CInt round the number and only a
                ' result of 1 means True, so "1" and "0.6" give True while "2" and "yes" give
                ' False.
                If Trim(PrimoCampo(LineaCorrente)) = "" Then
                    SwAssetPositions = False
                Else
                    If CInt(Val(Trim(PrimoCampo(LineaCorrente)))) = 1 Then
                        SwAssetPositions = True
                    Else
                        SwAssetPositions = False
                    End If
                End If
                LineaCorrente = TuttoIlResto(LineaCorrente)

                If Trim(PrimoCampo(LineaCorrente)) = "" Then
                    SwAssetPositionsAutomatic = False
                Else
                    If CInt(Val(Trim(PrimoCampo(LineaCorrente)))) = 1 Then
                        SwAssetPositionsAutomatic = True
                    Else
                        SwAssetPositionsAutomatic = False
                    End If
                End If
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' NetBIOS names are cut to their first 15 characters. A 20-character name keeps
                ' only its first 15 before any search or write.
                NetBiosNameTemp = Strings.Left(Trim(PrimoCampo(LineaCorrente)), 15)
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' Two columns are read into SpazioTemp only to step past them; the second read
                ' overwrites the first and neither value is used later.
                SpazioTemp = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                SpazioTemp = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                AssetTagTemp = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                Custom1 = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                Custom2 = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                Custom3 = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                Custom4 = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' Val returns a Double that is converted to Long, so a decimal warehouse number is
                ' rounded and text without leading digits becomes 0.
                NumeroMagazzino = Val(Trim(PrimoCampo(LineaCorrente)))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                TipoPostazione = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' PostazioneLogica is a Short. A number outside its range makes the conversion
                ' throw, and the Catch turns that into 0. TipoVistaPostazione on the next field
                ' gets no such guard.
                Try
                    PostazioneLogica = Val(Trim(PrimoCampo(LineaCorrente)))
                Catch ex As Exception
                    PostazioneLogica = 0
                End Try
                LineaCorrente = TuttoIlResto(LineaCorrente)

                TipoVistaPostazione = Val(Trim(PrimoCampo(LineaCorrente)))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' The MAC address is cut to 20 characters and both serial fields to 50 before they
                ' are used as search keys or written.
                MACAddressTemp = Strings.Left(Trim(PrimoCampo(LineaCorrente)), 20)
                LineaCorrente = TuttoIlResto(LineaCorrente)

                SpazioTempIP = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                SpazioTempSoftkey = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                SerialTemp = Strings.Left(Trim(PrimoCampo(LineaCorrente)), 50)
                LineaCorrente = TuttoIlResto(LineaCorrente)

                SystemSerialNumberTemp = Strings.Left(Trim(PrimoCampo(LineaCorrente)), 50)
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' The Guid constructor throws FormatException on empty or malformed text. Such
                ' rows fall back to GUID_NULLO, which the identity test further down treats as "no
                ' identifier".
                Try
                    IdentificativoOggettoTemp = New Guid(Trim(PrimoCampo(LineaCorrente)))
                Catch ex As Exception
                    IdentificativoOggettoTemp = GUID_NULLO
                End Try
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeOs = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                Try
                    DataScadenzaGaranzia = Trim(PrimoCampo(LineaCorrente))
                Catch ex As Exception
                    DataScadenzaGaranzia = DATA_DUMMY
                End Try
                LineaCorrente = TuttoIlResto(LineaCorrente)

                NomeDBTadEASportScheda = Trim(PrimoCampo(LineaCorrente))
                LineaCorrente = TuttoIlResto(LineaCorrente)

                ' Last field of the row. Any text that follows it on the line is ignored.
                SerialeConsumabile = Trim(PrimoCampo(LineaCorrente))

                ' A blank organization stops this row with a critical message. The end-of-row
                ' prompt then lets the user either end the import or carry on with the next line.
                If Trim(DescrizioneOrganizzazione) = "" Then
                    'Questo è un errore
                    Messaggio = My.Resources.Trovata_organizzazione_con_descrizione_nulla_alla_riga + " " & NumeroRigaInErrore & ". " + My.Resources.Impossibile_proseguire_Controllare_il_formato_ed_il_contenuto_del_file_di_importazione
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    System.Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_ERRORE, Messaggio)
                    SwErroreNelCaricamentoDeldato = True
                Else
                    If ConnessioneAperta Then
                        ConnessioneAperta = False
                    End If

                    ' Parameterised lookup by exact description. Only the first returned row is
                    ' read, so duplicate descriptions resolve to whichever row the server returns
                    ' first.
                    StringaTemp = "Select SIDOrganizzazione"
                    StringaTemp = StringaTemp & " from Organizzazioni"
                    StringaTemp = StringaTemp & " where DescrizioneOrganizzazione = @DescrizioneOrganizzazione"

                    SqlCommandMain = New SqlClient.SqlCommand(StringaTemp, ConnectionObject)
                    SqlCommandMain.Parameters.AddWithValue("@DescrizioneOrganizzazione", DescrizioneOrganizzazione)

                    ' A failing query sets SwErroreSQL and is reported at the Else branch below,
                    ' with ReadMain left unopened.
                    Try
                        ReadMain = SqlCommandMain.ExecuteReader()
                    Catch ee As Exception
                        SwErroreSQL = True
                        StringaErroreSQL = ee.Message
                    End Try


                    If SwErroreSQL = False Then
                        With ReadMain
                            If .HasRows Then

                                'Leggo il SIDorganizzazione
                                .Read()
                                SiDOrganizzazioneLetto = .GetGuid(0)

                                ' The prompt fires whenever the organization differs from the last
                                ' confirmed one. For rows ordered A, A, B, A it asks on the first,
                                ' third and fourth row, because only the most recent confirmation
                                ' is remembered.
                                If SiDOrganizzazioneLetto <> SiDOrganizzazioneCaricoCorrente Then
                                    GrigliaDatiVB.AutoResizeColumns()

                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Attenzione_l_organizzazione & " '" & DescrizioneOrganizzazione & "' " + My.Resources.esiste_già_Continuando_con_l_importazione_i_suoi_elementi_potrebbero_essere_sovrascritti_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()

                                    ' Answering No, or cancelling the import-type dialog, sets
                                    ' both flags. The error flag stops the later steps for this
                                    ' row and the interruption flag ends the loop even if the user
                                    ' declines to terminate at the end-of-row prompt.
                                    If risposta = MsgBoxResult.No Then
                                        SwErroreNelCaricamentoDeldato = True
                                        SwInterruzioneUtente = True
                                    Else
                                        ' The chosen import type applies to all following rows
                                        ' until another existing organization is confirmed.
                                        TipoImportDaEseguire = DialogTipoImportDaEseguire.ShowDialogConDati()
                                        If TipoImportDaEseguire = BottoniDialogTipoImportDaEseguire.BUTTON_ANNULLA_AZIONE Then
                                            SwErroreNelCaricamentoDeldato = True
                                            SwInterruzioneUtente = True
                                        Else
                                            SiDOrganizzazioneCaricoCorrente = SiDOrganizzazioneLetto
                                        End If
                                    End If
                                End If
                            Else
                                Stringa = My.Resources.Creazione_organizzazione + " " & DescrizioneOrganizzazione & "."
                                ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_INFO, Stringa)


                                ' A new organization is created with default names for its
                                ' dependent records taken from the resources. GUID_NULLO as the id
                                ' and False as the third argument are passed unchanged for every
                                ' new organization.
                                SpStoredProcedure.SPOrganizzazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, GUID_NULLO, DescrizioneOrganizzazione, My.Resources.Centro_di_costo_non_definito, My.Resources.Tipo_di_problema_non_definito, My.Resources.Tipo_di_gruppo_di_supporto_predefinito, My.Resources.Tipo_di_gruppo_di_supporto_predefinito, My.Resources.Gruppo_di_supporto_predefinito, My.Resources.Fornitore_predefinito, My.Resources.Contratto_predefinito, My.Resources.Priorità_predefinita, My.Resources.Copertura_predefinita, "ST", My.Resources.Ticket_di_supporto, My.Resources.Sospensione_amministrativa, My.Resources.Sospensione_per_riapertura_ticket, My.Resources.Tipo_di_flag_non_definito)
                                If SpStoredProcedure.ErroreProcedura Then
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(SpStoredProcedure.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_ERRORE, SpStoredProcedure.DescrizioneErrore)
                                    SwErroreNelCaricamentoDeldato = True
                                End If

                                If SwErroreNelCaricamentoDeldato = False Then
                                    ' The same SQL text is reused on the second connection because
                                    ' ReadMain is still open on ConnectionObject. Re-reading is
                                    ' how the id of the just-created organization is obtained.
                                    SqlCommandArea = New SqlClient.SqlCommand(StringaTemp, ConnectionObjectArea)
                                    SqlCommandArea.Parameters.AddWithValue("@DescrizioneOrganizzazione", DescrizioneOrganizzazione)

                                    Try
                                        ReadArea = SqlCommandArea.ExecuteReader()
                                    Catch eee As Exception
                                        SwErroreSQL = True
                                        StringaErroreSQLArea = eee.Message
                                    End Try


                                    If SwErroreSQL = False Then
                                        With ReadArea
                                            ' If the organization still cannot be found after
                                            ' creation, the row is marked as failed without a
                                            ' message of its own; the end-of-row prompt follows.
                                            If .HasRows Then
                                                'Leggo il SIDorganizzazione
                                                .Read()
                                                SiDOrganizzazioneLetto = .GetGuid(0)
                                                ' A created organization becomes the confirmed one,
                                                ' so later rows for it are not asked about
                                                ' overwriting.
                                                SiDOrganizzazioneCaricoCorrente = SiDOrganizzazioneLetto
                                            Else
                                                SwErroreNelCaricamentoDeldato = True
                                            End If
                                            .Close()
                                        End With
                                    Else
                                        GrigliaDatiVB.AutoResizeColumns()
                                        MsgBox(StringaErroreSQLArea, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        System.Windows.Forms.Application.DoEvents()
                                        ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_ERRORE, StringaErroreSQLArea)
                                        SwErroreNelCaricamentoDeldato = True
                                    End If
                                Else
                                    ' Reached when the creation procedure failed. This adds a
                                    ' second message naming the organization alongside the
                                    ' procedure's own text already shown.
                                    Stringa = My.Resources.Errori_durante_la_creazione_dell_organizzazione + " " & DescrizioneOrganizzazione & ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " & SpStoredProcedure.DescrizioneErrore & "."
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_ERRORE, Stringa)
                                    SwErroreNelCaricamentoDeldato = True
                                End If
                            End If
                            ' Closing the reader is required before the next row's ExecuteReader
                            ' on ConnectionObject, which would otherwise fail because of the open
                            ' reader.
                            .Close()
                        End With
                    Else
                        SwErroreNelCaricamentoDeldato = True
                        ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_ERRORE, StringaErroreSQL)
                    End If
                End If

                ' Creazione dell'area
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    ' Each helper returns True on success, and its negation becomes the error
                    ' flag, so the first failure skips every later step of the row. The order
                    ' matters: every location level needs the id filled in by the level above it.
                    ' SiDArea, SiDSito and the rest are only ever set through these calls'
                    ' arguments.
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaArea(NumeroRigaInErrore, AreaScarico, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDArea, NomeArea)
                End If

                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaSito(NumeroRigaInErrore, AreaScarico, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDArea, NomeArea, SiDSito, NomeSito)
                End If


                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaBuilding(NumeroRigaInErrore, AreaScarico, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDArea, NomeArea, SiDSito, NomeSito, SiDBuilding, NomeBuilding)
                End If


                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaPiano(NumeroRigaInErrore, AreaScarico, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDArea, NomeArea, SiDSito, NomeSito, SiDBuilding, NomeBuilding, SiDPiano, NomePiano)
                End If


                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaRoom(NumeroRigaInErrore, AreaScarico, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDArea, NomeArea, SiDSito, NomeSito, SiDBuilding, NomeBuilding, SiDPiano, NomePiano, SiDRoom, NomeRoom)
                End If


                ' Creazione di TipoHardware (Hardware type) (Modello)
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    ' Hardware catalog chain: type first, then manufacturer under the type, then
                    ' model under both. The model call also receives the model note and the
                    ' support ticket field.
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaTipoHardware(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDTipoHardware, NomeTipoHardware)
                End If

                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaProduttoreHardware(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDTipoHardware, NomeTipoHardware, SiDProduttoreHardware, NomeProduttoreHardware)
                End If


                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaModelloHardware(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDTipoHardware, NomeTipoHardware, SiDProduttoreHardware, NomeProduttoreHardware, SiDModelloHardware, NomeModelloHardware, NotaModelloTemp, TicketDiSupporto)
                End If


                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    ' Cost-center chain of three levels, each call needing the ids of the levels
                    ' above it.
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaCentroCosto(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDCentroCosto, NomeCentroCosto)
                End If


                ' CreaAggiorna del SubCentroCosto
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaCentroSubCosto(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDCentroCosto, NomeCentroCosto, SiDSubCentroCosto, NomeSubCentroCosto)
                End If


                ' CreaAggiorna del SubSubCentroCosto
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaCentroSubSubCosto(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDCentroCosto, NomeCentroCosto, SiDSubCentroCosto, NomeSubCentroCosto, SiDSubSubCentroCosto, NomeSubSubCentroCosto)
                End If


                ' CreaAggiorna Contratto
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    ' The contract is created before priority and coverage because both of those
                    ' receive the contract id.
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaContratto(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDContratto, NomeContratto)
                End If


                ' CreaAggiorna Priorità
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaPriorità(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDContratto, NomeContratto, SiDPriorita, NomePriorita)
                End If

                ' CreaAggiorna Copertura
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaCopertura(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDContratto, NomeContratto, SiDCopertura, NomeCopertura)
                End If

                ' CreaAggiorna Fornitore
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaFornitore(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDFornitore, NomeFornitore)
                End If

                ' CreaAggiorna Gruppo di supporto
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaGruppoSupporto(NumeroRigaInErrore, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDGruppoSupporto, NomeGruppoSupporto)
                End If

                ' Creazione della postazione
                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then
                    ' The location ids are copied into the Carico set before
                    ' CreaAggiornaPostazione. The object searches and the write use the Carico
                    ' values, while SiDArea itself is what the log text later compares with
                    ' GUID_SISTEMA.
                    SiDAreaCarico = SiDArea
                    SiDSitoCarico = SiDSito
                    SiDBuildingCarico = SiDBuilding
                    SiDPianoCarico = SiDPiano
                    SiDRoomCarico = SiDRoom
                    SwErroreNelCaricamentoDeldato = Not CreaAggiornaPostazione(NumeroRigaInErrore, BottoneSelezionatoDialogOggettoSimile, StessaAzioneDaEseguireSeOggettoSimile, SiDOrganizzazioneLetto, DescrizioneOrganizzazione, SiDAreaCarico, NomeArea, AreaScarico, SiDSitoCarico, NomeSito, SiDBuildingCarico, NomeBuilding, SiDPianoCarico, NomePiano, SiDRoomCarico, NomeRoom, SiDPostazioneCarico, NomePostazione, CodicePostazione, DescrizionePostazione, NotePostazione, DescrizioneAttributiPostazione)
                End If

                If Not SwErroreNelCaricamentoDeldato And Not SwInterruzioneUtente Then

                    ' At least one of serial, system serial, NetBIOS name, MAC address or object
                    ' identifier must be present. An asset tag alone does not qualify, so such a
                    ' row falls to the warning below and is skipped.
                    If Trim(SerialTemp) <> "" Or Trim(SystemSerialNumberTemp) <> "" Or Trim(NetBiosNameTemp) <> "" Or Trim(MACAddressTemp) <> "" Or IdentificativoOggettoTemp <> GUID_NULLO Then

                        StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                        ' The search stages run in a fixed order and the first match wins: exact
                        ' object at the same workstation, exact object elsewhere, similar object
                        ' at the same workstation, similar object elsewhere. Every branch sets the
                        ' Finale location to the Carico location and the Hardware identifiers to
                        ' the values read from the file. The branches differ only in StatoRicerca
                        ' and in which matched id goes into SiDOggettoHardware.
                        If OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SiDOrganizzazioneLetto, SiDAreaCarico, SiDSitoCarico, SiDBuildingCarico, SiDPianoCarico, SiDRoomCarico, SiDPostazioneCarico, SiDOggettoPostazioneEsatta, SerialTemp, SystemSerialNumberTemp, AssetTagTemp, NetBiosNameTemp, MACAddressTemp, IdentificativoOggettoTemp) Then
                            StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_ESATTA

                            SiDAreaFinale = SiDAreaCarico
                            SiDSitoFinale = SiDSitoCarico
                            SiDBuildingFinale = SiDBuildingCarico
                            SiDPianoFinale = SiDPianoCarico
                            SiDRoomFinale = SiDRoomCarico
                            SiDPostazioneFinale = SiDPostazioneCarico
                            SiDOggettoHardware = SiDOggettoPostazioneEsatta

                            SerialHardware = SerialTemp
                            SystemSerialNumberHardware = SystemSerialNumberTemp
                            AssetTagHardware = AssetTagTemp
                            NetBIOSNameHardware = NetBiosNameTemp
                            MACAddressHardware = MACAddressTemp
                            IdentificativoOggettoHardware = IdentificativoOggettoTemp

                        Else
                            ' Verifica se l'oggetto è ESATTO e POSTAZIONE DIVERSA
                            If OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SiDOrganizzazioneLetto, SiDAreaScarico, SiDSitoScarico, SiDBuildingScarico, SiDPianoScarico, SiDRoomScarico, SiDPostazioneScarico, SiDOggettoPostazioneDiversa, SerialTemp, SystemSerialNumberTemp, AssetTagTemp, NetBiosNameTemp, MACAddressTemp, IdentificativoOggettoTemp) Then
                                StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA
                                SiDAreaFinale = SiDAreaCarico
                                SiDSitoFinale = SiDSitoCarico
                                SiDBuildingFinale = SiDBuildingCarico
                                SiDPianoFinale = SiDPianoCarico
                                SiDRoomFinale = SiDRoomCarico
                                SiDPostazioneFinale = SiDPostazioneCarico
                                SiDOggettoHardware = SiDOggettoPostazioneDiversa
                                SerialHardware = SerialTemp
                                SystemSerialNumberHardware = SystemSerialNumberTemp
                                AssetTagHardware = AssetTagTemp
                                NetBIOSNameHardware = NetBiosNameTemp
                                MACAddressHardware = MACAddressTemp
                                IdentificativoOggettoHardware = IdentificativoOggettoTemp

                            Else
                                ' Verifica se l'oggetto è SIMILE e POSTAZIONE ESATTA

                                SerialHardwareAltroOggetto = SerialTemp
                                SystemSerialNumberHardwareAltroOggetto = SystemSerialNumberTemp
                                AssetTagHardwareAltroOggetto = AssetTagTemp
                                NetBIOSNameHardwareAltroOggetto = NetBiosNameTemp
                                MACAddressHardwareAltroOggetto = MACAddressTemp

                                If OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SiDOrganizzazioneLetto, SiDAreaCarico, SiDSitoCarico, SiDBuildingCarico, SiDPianoCarico, SiDRoomCarico, SiDPostazioneCarico, SiDOggettoSimilePostazioneEsatta, SerialHardwareAltroOggetto, SystemSerialNumberHardwareAltroOggetto, AssetTagHardwareAltroOggetto, NetBIOSNameHardwareAltroOggetto, MACAddressHardwareAltroOggetto, IdentificativoOggettoHardwareAltroOggetto) Then
                                    StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA
                                    SiDAreaFinale = SiDAreaCarico
                                    SiDSitoFinale = SiDSitoCarico
                                    SiDBuildingFinale = SiDBuildingCarico
                                    SiDPianoFinale = SiDPianoCarico
                                    SiDRoomFinale = SiDRoomCarico
                                    SiDPostazioneFinale = SiDPostazioneCarico
                                    SiDOggettoHardware = SiDOggettoSimilePostazioneEsatta
                                    SerialHardware = SerialTemp
                                    SystemSerialNumberHardware = SystemSerialNumberTemp
                                    AssetTagHardware = AssetTagTemp
                                    NetBIOSNameHardware = NetBiosNameTemp
                                    MACAddressHardware = MACAddressTemp
                                    IdentificativoOggettoHardware = IdentificativoOggettoTemp
                                Else
                                    ' Verifica se l'oggetto è SIMILE e POSTAZIONE DIVERSA
                                    If OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SiDOrganizzazioneLetto, SiDAreaScarico, SiDSitoScarico, SiDBuildingScarico, SiDPianoScarico, SiDRoomScarico, SiDPostazioneScarico, SiDOggettoPostazioneDiversa, SerialHardwareAltroOggetto, SystemSerialNumberHardwareAltroOggetto, AssetTagHardwareAltroOggetto, NetBIOSNameHardwareAltroOggetto, MACAddressHardwareAltroOggetto, IdentificativoOggettoHardwareAltroOggetto) Then
                                        StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA
                                        SiDAreaFinale = SiDAreaCarico
                                        SiDSitoFinale = SiDSitoCarico
                                        SiDBuildingFinale = SiDBuildingCarico
                                        SiDPianoFinale = SiDPianoCarico
                                        SiDRoomFinale = SiDRoomCarico
                                        SiDPostazioneFinale = SiDPostazioneCarico
                                        SiDOggettoHardware = SiDOggettoPostazioneDiversa
                                        SerialHardware = SerialTemp
                                        SystemSerialNumberHardware = SystemSerialNumberTemp
                                        AssetTagHardware = AssetTagTemp
                                        NetBIOSNameHardware = NetBiosNameTemp
                                        MACAddressHardware = MACAddressTemp
                                        IdentificativoOggettoHardware = IdentificativoOggettoTemp
                                    Else
                                        ' Nothing matched. GUID_NULLO as the object id goes with
                                        ' the not-found state that selects the create branch
                                        ' below.
                                        StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                        SiDAreaFinale = SiDAreaCarico
                                        SiDSitoFinale = SiDSitoCarico
                                        SiDBuildingFinale = SiDBuildingCarico
                                        SiDPianoFinale = SiDPianoCarico
                                        SiDRoomFinale = SiDRoomCarico
                                        SiDPostazioneFinale = SiDPostazioneCarico
                                        SiDOggettoHardware = GUID_NULLO

                                        SerialHardware = SerialTemp
                                        SystemSerialNumberHardware = SystemSerialNumberTemp
                                        AssetTagHardware = AssetTagTemp
                                        NetBIOSNameHardware = NetBiosNameTemp
                                        MACAddressHardware = MACAddressTemp
                                        IdentificativoOggettoHardware = IdentificativoOggettoTemp

                                    End If
                                End If
                            End If
                        End If

                        ' Only similar matches need a decision, because an exact match is known to
                        ' be the same object. The message shows the file's object in full and the
                        ' database object in reduced form.
                        If StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA Or StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then
                            ' Probabilmente Aggiornare (Creare altrimenti)
                            MessaggioOggettoSimileDaVisualizzare = My.Resources.L_oggetto_hardware_presente_nel_file_di_input
                            MessaggioOggettoSimileDaVisualizzare = MessaggioOggettoSimileDaVisualizzare & " (" & StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                            MessaggioOggettoSimileDaVisualizzare = MessaggioOggettoSimileDaVisualizzare & ") " + My.Resources.non_è_presente_nel_database_ma_è_presente_un_oggetto_simile
                            MessaggioOggettoSimileDaVisualizzare = MessaggioOggettoSimileDaVisualizzare & " (" & StringaOggettoHardwareRidotta(NetBIOSNameHardwareAltroOggetto, SerialHardwareAltroOggetto, SystemSerialNumberHardwareAltroOggetto, MACAddressHardwareAltroOggetto, IdentificativoOggettoHardwareAltroOggetto)
                            MessaggioOggettoSimileDaVisualizzare = MessaggioOggettoSimileDaVisualizzare & "). " + My.Resources.Vuoi_aggiornare_l_oggetto_presente_o_creare_un_oggetto_nuovo

                            ' While the sticky flag is set, the previous answer is reused
                            ' silently. Otherwise the dialog may both return an action and set the
                            ' flag for later rows.
                            If Not StessoTipoDiImportDaEseguireSeOggettoSimile Then
                                'Visualizzazione del dialog BOX
                                AzioneSelezionataDialogOggettoSimile = FormOggettoSimile.ShowDialogConDati(My.Resources.Aggiornamento_hardware_simile, MessaggioOggettoSimileDaVisualizzare, IconeDialogOggettoSimileSelezione.ICONA_EXCLAMATION, StessoTipoDiImportDaEseguireSeOggettoSimile)
                                System.Windows.Forms.Application.DoEvents()
                            End If

                            ' Choosing create discards the similar match: the state returns to
                            ' not-found and the object id to GUID_NULLO, so a new object is
                            ' written at the file's location.
                            If AzioneSelezionataDialogOggettoSimile = BottoniDialogOggettoSimile.BUTTON_CREA Then
                                StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                SiDAreaFinale = SiDAreaCarico
                                SiDSitoFinale = SiDSitoCarico
                                SiDBuildingFinale = SiDBuildingCarico
                                SiDPianoFinale = SiDPianoCarico
                                SiDRoomFinale = SiDRoomCarico
                                SiDPostazioneFinale = SiDPostazioneCarico
                                SiDOggettoHardware = GUID_NULLO

                                SerialHardware = SerialTemp
                                SystemSerialNumberHardware = SystemSerialNumberTemp
                                AssetTagHardware = AssetTagTemp
                                NetBIOSNameHardware = NetBiosNameTemp
                                MACAddressHardware = MACAddressTemp
                                IdentificativoOggettoHardware = IdentificativoOggettoTemp
                            End If
                        End If


                        ' This holds the last answer from the similar-object dialog, kept across
                        ' rows. A skip applies only to rows still found as similar; the other
                        ' rows proceed.
                        If AzioneSelezionataDialogOggettoSimile <> BottoniDialogOggettoSimile.BUTTON_SALTA Or (StatoRicerca <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA And StatoRicerca <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA) Then
                            ' Extended description of the object, later embedded in the log text.
                            ' SwSkipLine is reset so a skip decided on an earlier row does not
                            ' carry over.
                            Stringa = StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                            SwSkipLine = False


                            If StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO Then
                                ' Not-found object under an update-only import: nothing is written
                                ' and a warning is logged. Under update-and-create or create-only,
                                ' the row goes on to be created.
                                Select Case TipoImportDaEseguire
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO
                                        SwSkipLine = True
                                        ' GUIDs are compared through their text form. For the
                                        ' system area the log path shows only the organization and
                                        ' the Carico or Scarico label, chosen by
                                        ' SiDPostazioneCaricoCorrente. For any other area it shows
                                        ' the full organization-to-workstation path from the file.
                                        If SiDArea.ToString = GUID_SISTEMA.ToString Then
                                            If SiDPostazioneCaricoCorrente.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                Stringa = My.Resources.L_oggetto + " " & DescrizioneOrganizzazione & "\" + My.Resources.Carico + "\" & Stringa & " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            Else
                                                Stringa = My.Resources.L_oggetto + " " & DescrizioneOrganizzazione & "\" + My.Resources.Scarico + "\" & Stringa & " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                        Else
                                            Stringa = My.Resources.L_oggetto + " " & DescrizioneOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "\" & NomePostazione & "\" & Stringa & " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                        End If
                                        ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_WARNING, Stringa)
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA,
                                         BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO
                                        SwSkipLine = False

                                        If SiDArea.ToString = GUID_SISTEMA.ToString Then
                                            If SiDPostazioneCaricoCorrente.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                Stringa = My.Resources.Creazione_oggetto_hardware + " " & DescrizioneOrganizzazione & "\" + My.Resources.Carico + "\" & Stringa
                                            Else
                                                Stringa = My.Resources.Creazione_oggetto_hardware + " " & DescrizioneOrganizzazione & "\" + My.Resources.Scarico + "\" & Stringa
                                            End If
                                        Else
                                            Stringa = My.Resources.Creazione_oggetto_hardware + " " & DescrizioneOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "\" & NomePostazione & "\" & Stringa
                                        End If
                                        ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_INFO, Stringa)

                                End Select
                            Else
                                ' Found object: update-only and update-and-create both update it.
                                ' Create-only skips it with a warning.
                                Select Case TipoImportDaEseguire
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO,
                                         BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
                                        SwSkipLine = False

                                        If SiDArea.ToString = GUID_SISTEMA.ToString Then
                                            If SiDPostazioneCaricoCorrente.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                Stringa = My.Resources.Aggiornamento_oggetto_hardware + " " & DescrizioneOrganizzazione & "\" + My.Resources.Carico + "\" & Stringa
                                            Else
                                                Stringa = My.Resources.Aggiornamento_oggetto_hardware + " " & DescrizioneOrganizzazione & "\" + My.Resources.Scarico + "\" & Stringa
                                            End If
                                        Else
                                            Stringa = My.Resources.Aggiornamento_oggetto_hardware + " " & DescrizioneOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "\" & NomePostazione & "\" & Stringa
                                        End If
                                        ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_INFO, Stringa)

                                        ' The transfer question arises only when the object was
                                        ' found at a different workstation from the one in the
                                        ' file.
                                        If StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA Or StatoRicerca = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then
                                            ' StringaPosizioneDaFile describes SiDPostazioneCarico
                                            ' in the row's organization.
                                            ' StringaPosizioneIdentificativa describes
                                            ' SiDPostazioneFinale in the last confirmed
                                            ' organization.
                                            StringaPosizioneDaFile = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SiDOrganizzazioneLetto, SiDPostazioneCarico)
                                            StringaPosizioneIdentificativa = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SiDOrganizzazioneCaricoCorrente, SiDPostazioneFinale)


                                            ' A new transfer dialog is created each time it is
                                            ' shown. Once the user ticks "same action", later rows
                                            ' skip it and reuse the stored
                                            ' AzioneSelezionataDialogTrasferimentoOggetto.
                                            If Not StessaAzioneDaEseguireSeTrasferimento Then
                                                Dim FormSpostamentoOggetto As New FormCaricamentoDatiDialogTrasferimentoOggetto

                                                Stringa = My.Resources.L_oggetto_hardware_con + " " & StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                                                Stringa = Stringa & " " + My.Resources.è_presente_nella_postazione & " " & StringaPosizioneIdentificativa
                                                Stringa = Stringa & " " + My.Resources.ma_risulta_spostato_nella_postazione + " " & StringaPosizioneDaFile
                                                Stringa = Stringa & " " + My.Resources.in_base_al_file_di_input_corrente_Vuoi_effettuare_un_trasferimento

                                                GrigliaDatiVB.AutoResizeColumns()
                                                ' The dialog receives the Scarico set as the
                                                ' object's present place, the Finale set with
                                                ' SiDPostazioneCarico as the destination, and the
                                                ' matched object id.
                                                AzioneSelezionataDialogTrasferimentoOggetto = FormSpostamentoOggetto.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SiDOrganizzazioneLetto, SiDAreaScarico, SiDSitoScarico, SiDBuildingScarico, SiDPianoScarico, SiDRoomScarico, SiDPostazioneScarico, SiDAreaFinale, SiDSitoFinale, SiDBuildingFinale, SiDPianoFinale, SiDRoomFinale, SiDPostazioneCarico, SiDOggettoHardware, Stringa, GruppoStessaPosizioneDaControllare, StessaAzioneDaEseguireSeTrasferimento)

                                                If AzioneSelezionataDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then
                                                    Stringa = My.Resources.Trasferimento_oggetto_con + " " & StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                                                    Stringa = Stringa & " " + My.Resources.dalla_postazione + " " & StringaPosizioneIdentificativa
                                                    Stringa = Stringa & " " + My.Resources.alla_postazione + " " & StringaPosizioneDaFile & "."
                                                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_INFO, Stringa)
                                                Else
                                                    ' Declining the transfer moves the Finale location
                                                    ' to the Scarico set, so the update below keeps the
                                                    ' object where the database already has it.
                                                    SiDAreaFinale = SiDAreaScarico
                                                    SiDSitoFinale = SiDSitoScarico
                                                    SiDBuildingFinale = SiDBuildingScarico
                                                    SiDPianoFinale = SiDPianoScarico
                                                    SiDRoomFinale = SiDRoomScarico
                                                    SiDPostazioneFinale = SiDPostazioneScarico

                                                    Stringa = My.Resources.L_oggetto_hardware_con + " " & StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                                                    Stringa = Stringa & " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " & StringaPosizioneIdentificativa
                                                    Stringa = Stringa & " " + My.Resources.alla_postazione + " " & StringaPosizioneDaFile & " " + My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_WARNING, Stringa)

                                                End If
                                            End If

                                            ' The decision is applied here, whether it came from
                                            ' the dialog just shown or from the stored answer.
                                            ' SPHardwareSposta moves the object from the Scarico
                                            ' location to the file's workstation.
                                            If AzioneSelezionataDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then
                                                SpStoredProcedure.SPHardwareSposta(NomeServer_internal, NomeDataBase_internal, False, SiDOrganizzazioneLetto, SiDAreaScarico, SiDSitoScarico, SiDBuildingScarico, SiDPianoScarico, SiDRoomScarico, SiDPostazioneScarico, SiDAreaFinale, SiDSitoFinale, SiDBuildingFinale, SiDPianoFinale, SiDRoomFinale, SiDPostazioneCarico, SiDOggettoHardware, GruppoStessaPosizioneDaControllare, False)
                                                ' A failed move is logged and shown, but the error
                                                ' flag is not set, so the row still goes on to the
                                                ' create-or-update call.
                                                If SpStoredProcedure.ErroreProcedura Then
                                                    MsgBox(SpStoredProcedure.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                    Stringa = My.Resources.L_oggetto_hardware_con + " " & StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                                                    Stringa = Stringa & " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " & StringaPosizioneIdentificativa
                                                    Stringa = Stringa & " " + My.Resources.alla_postazione + " " & StringaPosizioneDaFile & " " + My.Resources.a_causa_del_seguente_errore + ": " & SpStoredProcedure.DescrizioneErrore
                                                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_ERRORE, Stringa)
                                                Else
                                                    Stringa = My.Resources.Trasferimento_oggetto_con + " " & StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                                                    Stringa = Stringa & " " + My.Resources.dalla_postazione + " " & StringaPosizioneIdentificativa
                                                    Stringa = Stringa & " " + My.Resources.alla_postazione + " " & StringaPosizioneDaFile & "."
                                                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_INFO, Stringa)
                                                End If
                                            Else
                                                ' With no transfer, the object is written at its
                                                ' existing Scarico location instead of the file's
                                                ' location.
                                                SiDAreaFinale = SiDAreaScarico
                                                SiDSitoFinale = SiDSitoScarico
                                                SiDBuildingFinale = SiDBuildingScarico
                                                SiDPianoFinale = SiDPianoScarico
                                                SiDRoomFinale = SiDRoomScarico
                                                SiDPostazioneFinale = SiDPostazioneScarico
                                                Stringa = My.Resources.L_oggetto_hardware_con + " " & StringaOggettoHardwareEstesa(NomeTipoHardware, NomeProduttoreHardware, NomeModelloHardware, NetBiosNameTemp, SerialTemp, SystemSerialNumberTemp, MACAddressTemp, IdentificativoOggettoTemp)
                                                Stringa = Stringa & " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " & StringaPosizioneIdentificativa
                                                Stringa = Stringa & " " + My.Resources.alla_postazione + " " & StringaPosizioneDaFile & " " + My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente
                                                ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_WARNING, Stringa)
                                            End If

                                            System.Windows.Forms.Application.DoEvents()
                                        End If
                                    Case BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO
                                        SwSkipLine = True
                                        If SiDArea.ToString = GUID_SISTEMA.ToString Then
                                            If SiDPostazioneCaricoCorrente.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                Stringa = My.Resources.L_oggetto + " " & DescrizioneOrganizzazione & "\" + My.Resources.Carico + "\" & Stringa & " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            Else
                                                Stringa = My.Resources.L_oggetto + " " & DescrizioneOrganizzazione & "\" + My.Resources.Scarico + "\" & Stringa & " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If
                                        Else
                                            Stringa = My.Resources.L_oggetto + " " & DescrizioneOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "\" & NomeRoom & "\" & NomePostazione & "\" & Stringa & " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                        End If
                                        ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_WARNING, Stringa)
                                End Select
                            End If

                            ' The id passed as SiDOggettoHardware is GUID_NULLO on the create
                            ' paths and the matched object's id on the update paths. The location
                            ' is the Finale set chosen above. Arguments this import does not fill
                            ' receive GUID_NULLO, empty strings, zeros or DATA_DUMMY.
                            If Not SwSkipLine Then
                                SpStoredProcedure.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDataBase_internal, False, SiDOrganizzazioneLetto, SiDAreaFinale, SiDSitoFinale, SiDBuildingFinale, SiDPianoFinale, SiDRoomFinale, SiDPostazioneFinale, SiDOggettoHardware, SiDTipoHardware, SiDProduttoreHardware, SiDModelloHardware, False, False, GUID_NULLO, SiDCentroCosto, SiDSubCentroCosto, SiDSubSubCentroCosto, GUID_NULLO, SiDContratto, SiDPriorita, SiDCopertura, GUID_NULLO, GUID_NULLO, SiDGruppoSupporto, SiDFornitore, NomeTipoFlag, DataInstallazione, DataPrevistaRimozione, IndiceMarca, Firmware, SwAssetPositions, SwAssetPositionsAutomatic, NetBIOSNameHardware, AssetTagHardware, Custom1, Custom2, Custom3, Custom4, NumeroMagazzino, TipoPostazione, PostazioneLogica, 0, 0, TipoVistaPostazione, MACAddressHardware, SpazioTempIP, SpazioTempSoftkey, SerialHardware, "", NomeOs, DataScadenzaGaranzia, NomeDBTadEASportScheda, SystemSerialNumberHardware, SerialeConsumabile, IdentificativoOggettoHardware, GUID_NULLO, "", GUID_NULLO, "", GUID_NULLO, "", "", "", "", "", "", DATA_DUMMY, custom222)
                                ' A write failure is shown and logged and marks the row as failed,
                                ' which leads to the end-of-row prompt.
                                If SpStoredProcedure.ErroreProcedura Then
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(SpStoredProcedure.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_ERRORE, SpStoredProcedure.DescrizioneErrore)
                                    SwErroreNelCaricamentoDeldato = True
                                End If
                            End If

                        End If
                    Else
                        ' A row without any usable identifier is not treated as a failure: it is
                        ' logged as a warning and the import moves on without asking to terminate.
                        SwErroreNelCaricamentoDeldato = False
                        Stringa = My.Resources.Trovato_hardware_con_serial_number_matricola_nome_NetBIOS_e_MAC_address_vuoti_alla_riga + " " & NumeroRigaInErrore & ". " + My.Resources.Questo_elemento_non_può_essere_importato_e_non_verrà_quindi_considerato
                        ScriviRigaLog(NumeroRigaInErrore, TipoRigaLog.RIGA_WARNING, Stringa)
                    End If


                End If
                ' The row counter advances once per processed line. The progress value is capped
                ' at Maximum because ProgressBar.Value above Maximum throws
                ' ArgumentOutOfRangeException. For a three-line file Maximum is 3 and the counter
                ' reaches 4 after the second data row, so that value is not applied.
                NumeroRigaInErrore = NumeroRigaInErrore + 1
                If NumeroRigaInErrore <= ProgressBarCaricamentoDati.Maximum Then
                    ProgressBarCaricamentoDati.Value = NumeroRigaInErrore
                End If
                ' The next line is read before the error prompt. If the user chooses to continue,
                ' the loop resumes with that line.
                LineaCorrente = FileBinaryTemp.ReadLine()
                If SwErroreNelCaricamentoDeldato Then
                    ' Answering No clears the error flag so the loop goes on. Answering Yes leaves
                    ' it set and the While condition ends the loop. A user interruption still ends
                    ' the loop even after No.
                    If MsgBox(My.Resources.Vuoi_terminare_il_caricamento_dei_dati, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwErroreNelCaricamentoDeldato = False
                    End If

                End If
            End While
            ' The interruption is logged with row 0 because it concerns the whole import rather
            ' than one line.
            If SwInterruzioneUtente Then
                ScriviRigaLog(0, TipoRigaLog.RIGA_ERRORE, My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente)
            End If
            GrigliaDatiVB.AutoResizeColumns()
            SwAggiornamentoInEsecuzione = False
            ProgressBarCaricamentoDati.Visible = False
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            ' Both connections are closed only on this path, which is also the only path where
            ' they were opened successfully.
            ConnectionObject.Close()
            ConnectionObjectArea.Close()
            ' The tree is cleared and rebuilt from the registry-driven connection settings so the
            ' main window shows records this import created or moved.
            ModuloInizio.FinestraMDIMain_global.Asset1.Albero.Nodes.Clear()


            With ModuloInizio.FinestraMDIMain_global

                ModuloChiaviRegistro.LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(.Asset1, False, False)

                ' The summary depends on how the loop ended. After a normal end of file the error
                ' flag is False, because continuing after an error clears it. The figure shown is
                ' the final value of NumeroRigaInErrore.
                If SwInterruzioneUtente = False Then
                    If SwErroreNelCaricamentoDeldato = False Then
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_Numero_di_oggetti_creati_o_aggiornati + ": " & NumeroRigaInErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_a_causa_di_un_errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Else
                    MsgBox(My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
            End With
        End If
        ' Closes the row reader on the import path. When the connections failed to open, it is the
        ' counting reader, closed earlier, that is closed again.
        FileBinaryTemp.Close()

        GrigliaDatiVB.AutoResizeColumns()
        ' Indexing a column that does not exist throws ArgumentOutOfRangeException. The empty
        ' Catch lets a grid with fewer than two columns skip the sort setup instead of failing.
        Try
            GrigliaDatiVB.Columns(0).SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns(1).SortMode = DataGridViewColumnSortMode.Automatic
        Catch Errore As Exception

        End Try

        ' Restores the default cursor on every path, including when the connections could not be
        ' opened.
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default


    End Sub
End Class

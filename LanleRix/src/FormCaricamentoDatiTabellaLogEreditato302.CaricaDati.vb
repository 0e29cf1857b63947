' Imports a text file of hardware inventory rows into the database, one row at a time, creating or
' updating the location, catalogue and accounting records each row refers to, and then creating,
' updating, moving or skipping the hardware item itself. CaricaDati first counts the file's lines
' to size the progress bar, opens three SQL connections and asks for the area code used for
' unloaded items; if any connection fails, the import body is skipped. Each data row is cut into
' fields in a fixed column order, and its organization is found or created. The CreaAggiorna
' helpers then run in a fixed sequence, each only while no stop or user interruption is flagged.
' The item is looked up by exact and by similar identifiers, at the row's workstation and
' elsewhere, and the answers given in the organization, import-type, similar-object and transfer
' dialogs decide what is written. Every decision is logged through ScriviRigaLog, and at the end
' the structure tree is reloaded and a closing message is shown.
Imports System.IO
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Works through the form's controls and modal dialogs, and calls Application.DoEvents so the
    ''' window can repaint between steps. It reads the form members NomeServer_internal,
    ''' NomeDataBase_internal, ConnectionTimeOut_internal, FileBinario and NomeFileBinarioCompleto,
    ''' and sets SwAggiornamentoInEsecuzione and SwInterruzioneUtente. A row that sets
    ''' SwErroreInterrompente stops the run unless the user then chooses to continue. Once
    ''' SwInterruzioneUtente is set, the loop ends.
    ''' </summary>
    Public Sub CaricaDati()

        Dim ListaDistaccabileSceltaConnessione As New FormSceltaConnessione

        ' Asks for the area code given to unloaded items. Its answer becomes SiglaAreaOrigine,
        ' which is passed to each location helper and to CreaAggiornaPostazione.
        Dim ListaDistaccabileCaricamentoDati As New FormCaricamentoDatiNomeAreaScarico

        ' A new transfer dialog is built each time the question is asked, so no state is carried
        ' inside the dialog object between rows.
        Dim DialogTrasferimentoOggetto As FormCaricamentoDatiDialogTrasferimentoOggetto
        ' Holds the last answer from the transfer dialog. Once SwTrasferimentoOggettoConfermato is
        ' True, this stored answer is applied to later moved items without asking again.
        Dim BottoneTrasferimentoOggetto As BottoniDialogTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_NON_TRASFERIRE
        ' Passed to the similar-object dialog. While it is False, every row whose item is only
        ' similar brings the dialog up. Once it is True, BottoneOggettoSimile is reused as it
        ' stands.
        Dim SwBottoneOggettoSimileConfermato As Boolean = False

        ' Starts at BUTTON_AGGIORNA, so similar items are updated in place unless the dialog
        ' returns another choice.
        Dim BottoneOggettoSimile As BottoniDialogOggettoSimile = BottoniDialogOggettoSimile.BUTTON_AGGIORNA
        Dim SwAggiornaOggettoEsistenteSimileConfermato As Boolean = False

        ' Passed to the transfer dialog together with BottoneTrasferimentoOggetto. When it is
        ' True, the dialog is no longer shown and the stored answer decides every later move.
        Dim SwTrasferimentoOggettoConfermato As Boolean = False

        ' Starts empty and is passed first to the transfer dialog and then to SPHardwareSposta, so
        ' the same text reaches both calls.
        Dim StringaTrasferimentoHardware As String = ""

        ' Set for each item by the import-type rules. When it is True, the create-or-modify call
        ' is skipped for that item and only a warning is logged.
        Dim SwEsclusoDalleImpostazioniImport As Boolean = False

        Dim FileReaderImport As StreamReader

        ' Holds the part of the current line not yet parsed. Each field is cut off its front, so
        ' after parsing it no longer contains the whole line.
        Dim RigaLetta As String = ""
        Dim Messaggio As String = ""

        Dim SiglaAreaOrigine As String

        ' Conn is used for the organization lookup on every row, and its reader is closed at the
        ' end of that step so the next row can run its command.
        Dim Conn As SqlConnection
        Dim CmdGenerico As SqlCommand
        Dim ReaderGenerico As SqlDataReader
        ' Shared by all three connection openings and by the lookups. One failure among them is
        ' enough to skip the whole import, while each failure keeps its own description.
        Dim SwErroreConn As Boolean = False
        Dim DescrizioneErroreConn As String = ""
        Dim StringaSQLGenerico As String = ""
        Dim MessaggioErrore As String
        Dim SwPrimoPassaggio As Boolean = False

        ' Second connection for re-reading an organization just created, while the reader on Conn
        ' is still open.
        Dim ConnAdHoc As SqlConnection
        Dim CmdGenericoAdHoc As SqlCommand
        Dim ReaderGenericoAdHoc As SqlDataReader
        Dim DescrizioneErroreAdHoc As String = ""

        ' It is opened like the other two connections, so if it cannot be opened the import is
        ' skipped as well.
        Dim ConnX As SqlConnection
        Dim DescrizioneErroreConnX As String

        Dim ListaDistaccabileCaricamentoDatiDialogOggettoSimile As New FormCaricamentoDatiDialogOggettoSimile
        ' Together with SwAggiornaOggettoEsistenteSimileConfermato, passed to
        ' CreaAggiornaPostazione on every row. Because both are declared outside the loop, an
        ' answer kept by the workstation step carries over to later rows.
        Dim BottoneAggiornaOggettoEsistenteSimile As BottoniDialogOggettoSimile
        Dim ListaDistaccabileCaricamentoDatiSelezioneTipoImport As New FormCaricamentoDatiSelezioneTipoImport

        ' Starts at BUTTON_AGGIORNA_E_CREA, which applies while no existing organization has been
        ' confirmed, for example when every organization in the file is new. Only the import-type
        ' dialog changes it, and its value then holds for all following rows until another
        ' existing organization is confirmed.
        Dim BottoneDialogTipoImportDaEseguire As BottoniDialogTipoImportDaEseguire = BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA

        Dim MessaggioAggiornamentoHardwareSimile As String = ""

        ' An empty CustomValues element passed to each create-or-modify call. Nothing is added to
        ' it here.
        Dim SQLAC As New XElement("CustomValues")

        ' First the total number of lines in the file, then the file line number of the row being
        ' processed. That number appears in log lines and messages and drives the progress bar.
        Dim ContatoreRigheFileImport As Long

        ' Set when a row must stop the run: an empty organization, a failed query, a failed helper
        ' or a failed stored procedure. It is reset only when the user chooses to continue.
        Dim SwErroreInterrompente As Boolean

        Dim StringaDescrizioneOrganizzazione As String = ""
        Dim OggettoOrganizzazione As Guid
        Dim StringaDescrizioneArea As String = ""
        Dim OggettoArea As Guid
        Dim StringaDescrizioneSito As String = ""
        Dim OggettoSito As Guid
        Dim StringaDescrizioneBuilding As String = ""
        Dim OggettoBuilding As Guid
        Dim StringaDescrizionePiano As String = ""
        Dim OggettoPiano As Guid
        Dim StringaDescrizioneRoom As String = ""
        Dim OggettoRoom As Guid
        ' Only compared against GUID_POSTAZIONE_CARICO when a log message chooses between the
        ' Carico and Scarico labels.
        Dim OggettoSottoAreaPerScarico As Guid
        Dim StringaDescrizionePostazione As String = ""

        ' The organization the user last confirmed, or the one just created. It starts at
        ' GUID_NULLO, so the first existing organization always prompts. Example: with rows for X,
        ' X, Y, X where X and Y both exist, the prompt appears on the first X, on Y, and again on
        ' the last X, because only one organization is remembered.
        Dim OggettoOrganizzazioneCorrente As Guid
        Dim OggettoTipoHardwareRicerca As Guid

        ' The Postazione set holds the row's location as handed to the workstation helper and the
        ' searches. The New set holds where the item will be written. The Old set holds where a
        ' search found the item at another workstation.
        Dim OggettoAreaPostazione As Guid
        Dim OggettoAreaNew As Guid
        Dim OggettoAreaOld As Guid
        Dim OggettoSitoPostazione As Guid
        Dim OggettoSitoNew As Guid
        Dim OggettoSitoOld As Guid
        ' Passed to each search and then to the create-or-modify call, along with
        ' OggettoStatoHardware, so both values follow whichever search matched.
        Dim SwInserireNellaTabella As Boolean = True
        Dim OggettoStatoHardware As Guid
        Dim OggettoBuildingPostazione As Guid
        Dim OggettoBuildingNew As Guid
        Dim OggettoBuildingOld As Guid
        Dim OggettoPianoPostazione As Guid
        Dim OggettoPianoNew As Guid
        Dim OggettoPianoOld As Guid
        Dim OggettoRoomPostazione As Guid
        Dim OggettoRoomNew As Guid
        Dim OggettoRoomOld As Guid
        Dim OggettoPostazione As Guid
        Dim OggettoPostazioneNew As Guid
        Dim OggettoPostazioneOld As Guid
        Dim OggettoHardwareNew As Guid
        Dim OggettoHardwareSimile As Guid
        Dim OggettoHardwareOld As Guid
        Dim OggettoHardwareTrovato As Guid

        Dim PosizioneDestinazioneOggetto As String = ""
        Dim PosizioneOrigineOggetto As String = ""

        ' The file supplies these attributes out of numeric order (2, 3, 5, 4, 6, 7, 8, 1, and 9
        ' later), and CreaAggiornaPostazione receives them in yet another order. The field names,
        ' not their position, link the two.
        Dim AttributoPostazione1 As String = ""
        Dim AttributoPostazione2 As String = ""
        Dim AttributoPostazione3 As String = ""
        Dim AttributoPostazione4 As String = ""
        Dim AttributoPostazione5 As String = ""
        Dim AttributoPostazione6 As String = ""
        Dim AttributoPostazione7 As String = ""
        Dim AttributoPostazione8 As String = ""
        Dim AttributoPostazione9 As String = ""

        ' Outcome of the hardware search. It selects between creating and updating, and whether a
        ' transfer question is asked.
        Dim OggettoEsistenteSimile As StatoRicercaOggettoHardware = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO
        ' Copies of the row's identifiers handed to the similar-object searches. The dialog text
        ' later shows these copies as the similar item, while the row's own identifiers stay apart
        ' and feed the record that is written.
        Dim ParametroSerialeSimile As String = ""
        Dim ParametroMatricolaSimile As String = ""
        Dim ParametroCodiceSimile As String = ""
        Dim ParametroNomeSystemNameNetBIOSSimile As String = ""
        Dim ParametroMACAddressSimile As String = ""
        Dim ParametroIDUnivocoSimile As Guid

        ' The row's identifiers after trimming and truncation. They drive the searches and the
        ' item descriptions in messages.
        Dim ParametroSeriale As String = ""
        Dim ParametroMatricola As String = ""
        Dim ParametroCodice As String = ""
        Dim ParametroNomeSystemNameNetBIOS As String = ""
        Dim ParametroMACAddress As String = ""
        Dim ParametroIDUnivoco As Guid

        ' The identifiers actually written by the create-or-modify call. Every search branch, and
        ' the create choice in the similar dialog, copies them from the Parametro values.
        Dim SerialeHardware As String = ""
        Dim MatricolaHardware As String = ""
        Dim CodiceHardware As String = ""
        Dim NomeSystemNameNetBIOSHardware As String = ""
        Dim MACAddressHardware As String = ""
        Dim IDUnivocoHardware As Guid

        Dim OggettoTipoHardware As Guid
        Dim TipoHardware As String = ""
        Dim OggettoProduttoreHardware As Guid
        Dim StringaProduttoreHardware As String = ""
        Dim OggettoModelloHardware As Guid
        Dim StringaModelloHardware As String = ""
        Dim StringaCodiceModelloHardware As String = ""
        Dim StringaDescrizioneModelloHardware As String = ""

        ' The destination cost-centre triple goes to the item record, while the origin triple
        ' below goes to the workstation. Comparing the two sets SwStessoInputOutput.
        Dim OggettoCentroCostoDestinazione As Guid
        Dim DescrizioneCentroCostoDestinazione As String = ""
        Dim OggettoCentroSubCostoDestinazione As Guid
        Dim DescrizioneCentroSubCostoDestinazione As String = ""
        Dim OggettoCentroSubSubCostoDestinazione As Guid
        Dim DescrizioneCentroSubSubCostoDestinazione As String = ""

        ' Passed to the create-or-modify call. It is recomputed for each row from the two
        ' cost-centre triples.
        Dim SwStessoInputOutput As Boolean = True

        Dim OggettoContratto As Guid
        Dim CodiceContratto As String = ""
        Dim OggettoCopertura As Guid
        Dim DescrizioneCopertura As String = ""
        Dim OggettoPriorità As Guid
        Dim DescrizionePriorità As String = ""
        Dim OggettoGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim OggettoFornitore As Guid
        Dim DescrizioneFornitore As String = ""

        Dim OggettoFlag1Hardware As Guid
        Dim FlagHardware1 As String = ""
        Dim ValoreFlagHardware1 As String = ""
        Dim OggettoFlag2Hardware As Guid
        Dim FlagHardware2 As String = ""
        Dim ValoreFlagHardware2 As String = ""
        Dim OggettoFlag3Hardware As Guid
        Dim FlagHardware3 As String = ""
        Dim ValoreFlagHardware3 As String = ""

        Dim OggettoCentroCostoOrigine As Guid
        Dim DescrizioneCentroCostoOrigine As String = ""
        Dim OggettoCentroSubCostoOrigine As Guid
        Dim DescrizioneCentroSubCostoOrigine As String = ""
        Dim OggettoCentroSubSubCostoOrigine As Guid
        Dim DescrizioneCentroSubSubCostoOrigine As String = ""

        Dim OggettoFlag1Postazione As Guid
        Dim Flag1Postazione As String = ""
        Dim ValoreFlag1Postazione As String = ""
        Dim OggettoFlag2Postazione As Guid
        Dim Flag2Postazione As String = ""
        Dim ValoreFlag2Postazione As String = ""
        Dim OggettoFlag3Postazione As Guid
        Dim Flag3Postazione As String = ""
        Dim ValoreFlag3Postazione As String = ""

        ' Generic hardware columns carried unchanged from the file to the create-or-modify call.
        ' The call takes them by position, so the order they are passed in must match its
        ' parameter list.
        Dim CampoHardware01 As String = ""
        Dim DataHardware1, DataHardware2 As Date
        Dim CampoByteHardware As Byte
        Dim CampoHardware02 As String = ""
        Dim SwHardware1, SwHardware2 As Boolean
        Dim CampoHardware03 As String = ""
        Dim CampoHardware04 As String = ""
        Dim CampoHardware05 As String = ""
        Dim CampoHardware06 As String = ""
        Dim CampoLongHardware As Long
        Dim CampoHardware07 As String = ""
        Dim NumeroHardware1, NumeroHardware2, NumeroHardware3, NumeroHardware4 As Short
        Dim CampoHardware08 As String = ""
        Dim CampoHardware09 As String = ""
        Dim CampoHardware10 As String = ""
        Dim DataHardware3 As Date
        Dim CampoHardware11 As String = ""
        Dim CampoHardware12 As String = ""
        Dim CampoHardware13 As String = ""
        Dim CampoHardware14 As String = ""
        Dim CampoHardware15 As String = ""

        ' Reset at the start of each run. Only the dialogs later set these flags to True.
        SwTrasferimentoOggettoConfermato = False
        SwBottoneOggettoSimileConfermato = False
        SwAggiornaOggettoEsistenteSimileConfermato = False

        SwErroreInterrompente = False

        ' A form member rather than a local. It is cleared here so that a stop left over from an
        ' earlier run does not end this one at once.
        SwInterruzioneUtente = False

        OggettoOrganizzazioneCorrente = GUID_NULLO

        ' The first pass reads FileBinario only to count its lines for the progress bar maximum.
        ' It is closed before the import reopens a file by name.
        FileReaderImport = New StreamReader(FileBinario)
        Application.DoEvents()

        ContatoreRigheFileImport = 0

        RigaLetta = FileReaderImport.ReadLine

        Do While Not RigaLetta Is Nothing

            RigaLetta = FileReaderImport.ReadLine

            ContatoreRigheFileImport = ContatoreRigheFileImport + 1

        Loop

        ' The maximum includes the header line. With a header and three rows it is 4, which is the
        ' value the per-row counter reaches on the third row.
        ProgressBarCaricamentoDati.Maximum = CInt(ContatoreRigheFileImport)

        FileReaderImport.Close()

        ' The three connections are opened one after another, each in its own Try. Each failure
        ' sets SwErroreConn and keeps its own message, so all three attempts are always made.
        Conn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Conn.Open()
        Catch ex As Exception
            SwErroreConn = True
            DescrizioneErroreConn = ex.Message
        End Try

        ConnAdHoc = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnAdHoc.Open()
        Catch ex As Exception
            SwErroreConn = True
            DescrizioneErroreAdHoc = ex.Message
        End Try

        ConnX = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnX.Open()
        Catch ex As Exception
            SwErroreConn = True
            DescrizioneErroreConnX = ex.Message
        End Try


        ' With any connection failed, nothing is imported and the method goes straight to closing
        ' the reader and resetting the grid and cursor.
        If Not SwErroreConn Then

            ProgressBarCaricamentoDati.Value = 0
            ProgressBarCaricamentoDati.Visible = True

            ' Marks an import in progress until it is cleared after the loop. It is set only on
            ' this path.
            SwAggiornamentoInEsecuzione = True

            ' Takes the area code with the Scarico resource text as its prompt. The answer is used
            ' for every row of the run.
            SiglaAreaOrigine = ListaDistaccabileCaricamentoDati.ShowDialogConDati(My.Resources.Scarico)

            Application.DoEvents()


            ' Reopens the file by its full name. A byte order mark, if present, selects the
            ' encoding; otherwise Encoding.Default is used.
            FileReaderImport = New StreamReader(NomeFileBinarioCompleto, System.Text.Encoding.Default, True)

            ContatoreRigheFileImport = 1

            ' The first line read is the header and is discarded. The second ReadLine gets the
            ' first data row, but only if a header existed, so a file with only a header leaves
            ' RigaLetta as Nothing and the loop never runs.
            RigaLetta = FileReaderImport.ReadLine

            If Not RigaLetta Is Nothing Then

                RigaLetta = FileReaderImport.ReadLine

            End If

            ContatoreRigheFileImport = 2

            ' The log header is written before the first info line, and line number 0 marks
            ' messages not tied to a row.
            ScriviIntestazioneLog()
            Messaggio = My.Resources.Inizio_caricamento_dati_nel_database + " " + NomeServer_internal + "\" + NomeDataBase_internal

            ScriviRigaLog(0, TipoRigaLog.RIGA_INFO, Messaggio)


            ' The loop stops at end of file, on a stop flag or on a user interruption. With And,
            ' all three parts are evaluated each time.
            Do While Not RigaLetta Is Nothing And SwErroreInterrompente = False And SwInterruzioneUtente = False

                ' The wait cursor is set again on every row, and the default cursor is restored
                ' after the loop and at the end of the method.
                FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                ' PrimoCampo returns the leading field and TuttoIlResto the remainder, so each
                ' pair uses up one column. The order of these assignments is therefore the file's
                ' column layout, and inserting or moving one shifts every later field. The
                ' organization description is stored without Trim; it is trimmed only for the
                ' empty test below, so the lookup and the creation use it as read.
                StringaDescrizioneOrganizzazione = PrimoCampo(RigaLetta)
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaDescrizioneArea = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaDescrizioneSito = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaDescrizioneBuilding = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaDescrizionePiano = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaDescrizioneRoom = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaDescrizionePostazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' These attribute columns arrive in the order 2, 3, 5, 4, 6, 7, 8, 1. The ninth
                ' attribute comes after the workstation flags.
                AttributoPostazione2 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione3 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione5 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione4 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione6 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione7 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione8 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione1 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' The origin cost-centre triple and the three workstation flag name/value pairs
                ' follow, all of which belong to the workstation.
                DescrizioneCentroCostoOrigine = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizioneCentroSubCostoOrigine = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizioneCentroSubSubCostoOrigine = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                Flag1Postazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ValoreFlag1Postazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                Flag2Postazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ValoreFlag2Postazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                Flag3Postazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ValoreFlag3Postazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                AttributoPostazione9 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Hardware catalogue fields in the order type, producer, model name, model code
                ' and model description. They feed the type, producer and model helpers in that
                ' order.
                TipoHardware = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaProduttoreHardware = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaModelloHardware = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaCodiceModelloHardware = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                StringaDescrizioneModelloHardware = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' The destination cost-centre triple, then contract, priority, coverage, supplier
                ' and support group, each later found or created by its own helper.
                DescrizioneCentroCostoDestinazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizioneCentroSubCostoDestinazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizioneCentroSubSubCostoDestinazione = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CodiceContratto = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizionePriorità = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizioneCopertura = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizioneFornitore = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                DescrizioneGruppoSupporto = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware01 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Text that CDate cannot convert, an empty field included, is replaced by
                ' DATA_DUMMY instead of stopping the row. The same applies to the other two dates.
                Try
                    DataHardware1 = CDate(Trim(PrimoCampo(RigaLetta)))
                Catch ex As Exception
                    DataHardware1 = DATA_DUMMY
                End Try
                RigaLetta = TuttoIlResto(RigaLetta)

                Try
                    DataHardware2 = CDate(Trim(PrimoCampo(RigaLetta)))
                Catch ex As Exception
                    DataHardware2 = DATA_DUMMY
                End Try
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Val reads the leading number and ignores the rest, so "12abc" gives 12 and an
                ' empty field gives 0. CByte then rounds the result to a byte.
                CampoByteHardware = CByte(Val(Trim(PrimoCampo(RigaLetta))))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware02 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Empty gives False; a value that CInt rounds to 1 gives True; anything else gives
                ' False. Example: "1" and "1.4" give True, "2" gives False, and "yes" gives Val 0,
                ' so False.
                If Trim(PrimoCampo(RigaLetta)) = "" Then
                    SwHardware1 = False
                ElseIf CInt(Val(Trim(PrimoCampo(RigaLetta)))) = 1 Then
                    SwHardware1 = True
                Else
                    SwHardware1 = False
                End If
                RigaLetta = TuttoIlResto(RigaLetta)

                If Trim(PrimoCampo(RigaLetta)) = "" Then
                    SwHardware2 = False
                ElseIf CInt(Val(Trim(PrimoCampo(RigaLetta)))) = 1 Then
                    SwHardware2 = True
                Else
                    SwHardware2 = False
                End If
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Kept to at most 15 characters: a 20-character name keeps its first 15, and a
                ' shorter one is kept whole. The MAC address below is kept to 20, and serial and
                ' matricola to 50.
                ParametroNomeSystemNameNetBIOS = Strings.Left(Trim(PrimoCampo(RigaLetta)), 15)
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Two columns are read and their values discarded, only so the following fields
                ' stay aligned.
                Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' The code is read but does not count in the later test for at least one
                ' identifier, so a row with only a code is not imported.
                ParametroCodice = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware03 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware04 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware05 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware06 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Non-numeric text becomes 0 through Val, so a malformed field cannot stop the row
                ' here.
                CampoLongHardware = CLng(Val(Trim(PrimoCampo(RigaLetta))))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware07 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' A value that does not fit a Short, such as 40000, makes CShort throw, and the
                ' field falls back to 0. The same holds for the next two numbers.
                Try
                    NumeroHardware1 = CShort(Val(Trim(PrimoCampo(RigaLetta))))
                Catch ex As Exception
                    NumeroHardware1 = 0
                End Try
                RigaLetta = TuttoIlResto(RigaLetta)

                Try
                    NumeroHardware2 = CShort(Val(Trim(PrimoCampo(RigaLetta))))
                Catch ex As Exception
                    NumeroHardware2 = 0
                End Try
                RigaLetta = TuttoIlResto(RigaLetta)

                Try
                    NumeroHardware3 = CShort(Val(Trim(PrimoCampo(RigaLetta))))
                Catch ex As Exception
                    NumeroHardware3 = 0
                End Try
                RigaLetta = TuttoIlResto(RigaLetta)

                NumeroHardware4 = CShort(Val(Trim(PrimoCampo(RigaLetta))))
                RigaLetta = TuttoIlResto(RigaLetta)

                ParametroMACAddress = Strings.Left(Trim(PrimoCampo(RigaLetta)), 20)
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware08 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware09 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ParametroSeriale = Strings.Left(Trim(PrimoCampo(RigaLetta)), 50)
                RigaLetta = TuttoIlResto(RigaLetta)

                ParametroMatricola = Strings.Left(Trim(PrimoCampo(RigaLetta)), 50)
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Text not in a GUID format, an empty field included, makes the Guid constructor
                ' throw, and GUID_NULLO is used. A null ID then does not count as an identifier.
                Try
                    ParametroIDUnivoco = New Guid(Trim(PrimoCampo(RigaLetta)))
                Catch ex As Exception
                    ParametroIDUnivoco = GUID_NULLO
                End Try
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware10 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                Try
                    DataHardware3 = CDate(Trim(PrimoCampo(RigaLetta)))
                Catch ex As Exception
                    DataHardware3 = DATA_DUMMY
                End Try
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware11 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware12 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware13 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                CampoHardware14 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' Three hardware flag name/value pairs. The names go to the flag helpers and the
                ' values go to the create-or-modify call.
                FlagHardware1 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ValoreFlagHardware1 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                FlagHardware2 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ValoreFlagHardware2 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                FlagHardware3 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ValoreFlagHardware3 = Trim(PrimoCampo(RigaLetta))
                RigaLetta = TuttoIlResto(RigaLetta)

                ' The last column. No TuttoIlResto follows because nothing after it is read.
                CampoHardware15 = Trim(PrimoCampo(RigaLetta))

                ' A description that is empty after trimming, for example "   ", stops the row.
                ' The message, the log line and the flag all name the row number, and the helpers
                ' below are skipped.
                If Trim(StringaDescrizioneOrganizzazione) = "" Then

                    MessaggioErrore = My.Resources.Trovata_organizzazione_con_descrizione_nulla_alla_riga + " " + ContatoreRigheFileImport.ToString + ". " + My.Resources.Impossibile_proseguire_Controllare_il_formato_ed_il_contenuto_del_file_di_importazione

                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)

                    SwErroreInterrompente = True

                Else

                    If SwPrimoPassaggio Then

                        SwPrimoPassaggio = False

                    End If

                    ' The lookup uses the exact description with a parameter rather than string
                    ' concatenation. When several rows match, only the first one read is used.
                    StringaSQLGenerico = "Select SIDOrganizzazione"
                    StringaSQLGenerico = StringaSQLGenerico + " from Organizzazioni"
                    StringaSQLGenerico = StringaSQLGenerico + " where DescrizioneOrganizzazione = @DescrizioneOrganizzazione"

                    CmdGenerico = New SqlCommand(StringaSQLGenerico, Conn)
                    CmdGenerico.Parameters.AddWithValue("@DescrizioneOrganizzazione", StringaDescrizioneOrganizzazione)

                    ' A failed query sets SwErroreConn instead of throwing. The flag is checked
                    ' right below, where the row is stopped and the error logged.
                    Try
                        ReaderGenerico = CmdGenerico.ExecuteReader
                    Catch ex As Exception
                        SwErroreConn = True
                        DescrizioneErroreConn = ex.Message
                    End Try

                    If Not SwErroreConn Then

                        With ReaderGenerico

                            If .HasRows Then

                                .Read()

                                ' The key column is read as a Guid, so SIDOrganizzazione must be a
                                ' uniqueidentifier.
                                OggettoOrganizzazione = .GetGuid(0)

                                ' The overwrite question is asked only when the organization
                                ' differs from the one last confirmed or created, so consecutive
                                ' rows of one organization ask only once.
                                If Not OggettoOrganizzazione = OggettoOrganizzazioneCorrente Then

                                    GrigliaDatiVB.AutoResizeColumns()
                                    Dim ProceedAggiornamentoOrganizzazione As MsgBoxResult = MsgBox(My.Resources.Attenzione_l_organizzazione + " '" + StringaDescrizioneOrganizzazione + "' " + My.Resources.esiste_già_Continuando_con_l_importazione_i_suoi_elementi_potrebbero_essere_sovrascritti_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ' Declining sets both flags. Because SwInterruzioneUtente is
                                    ' not cleared by the later "terminate?" question, the loop
                                    ' ends whatever is answered there.
                                    If ProceedAggiornamentoOrganizzazione = MsgBoxResult.No Then
                                        SwErroreInterrompente = True
                                        SwInterruzioneUtente = True
                                    Else

                                        ' The import type is chosen once for each confirmed
                                        ' organization and then governs every following row.
                                        BottoneDialogTipoImportDaEseguire = ListaDistaccabileCaricamentoDatiSelezioneTipoImport.ShowDialogConDati

                                        If Not BottoneDialogTipoImportDaEseguire = BottoniDialogTipoImportDaEseguire.BUTTON_ANNULLA_AZIONE Then
                                            ' The organization is remembered only when the dialog
                                            ' is not cancelled. Cancelling stops the run like
                                            ' declining the overwrite question.
                                            OggettoOrganizzazioneCorrente = OggettoOrganizzazione
                                        Else
                                            SwErroreInterrompente = True
                                            SwInterruzioneUtente = True
                                        End If

                                    End If

                                End If

                            Else

                                ' An organization not found is created. The creation is logged
                                ' before the call so the log shows the attempt even if the call
                                ' fails.
                                Messaggio = My.Resources.Creazione_organizzazione + " " + StringaDescrizioneOrganizzazione + "."

                                ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_INFO, Messaggio)

                                ' Besides the description, the localized resource texts and the
                                ' literal "ST" are passed as the names of the entries given to the
                                ' new organization.
                                LogiXSP_internal.SPOrganizzazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False,
                                                               GUID_NULLO,
                                                               StringaDescrizioneOrganizzazione,
                                                               My.Resources.Centro_di_costo_non_definito,
                                                               My.Resources.Tipo_di_problema_non_definito,
                                                               My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                               My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                               My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                               My.Resources.Fornitore_predefinito,
                                                               My.Resources.Contratto_predefinito,
                                                               My.Resources.Priorità_predefinita,
                                                               My.Resources.Copertura_predefinita,
                                                               "ST",
                                                               My.Resources.Ticket_di_supporto,
                                                               My.Resources.Sospensione_amministrativa,
                                                               My.Resources.Sospensione_per_riapertura_ticket,
                                                               My.Resources.Tipo_di_flag_non_definito)

                                ' LogiXSP_internal reports the outcome of its last procedure
                                ' through ErroreProcedura and DescrizioneErrore, so they must be
                                ' read right after the call.
                                If LogiXSP_internal.ErroreProcedura Then

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)

                                    SwErroreInterrompente = True

                                End If


                                ' The new organization's identifier is read back with the same
                                ' query. ReaderGenerico is still open on Conn, and SqlClient
                                ' allows one open reader per connection unless multiple active
                                ' result sets are enabled, so the query runs on ConnAdHoc.
                                If Not SwErroreInterrompente Then

                                    CmdGenericoAdHoc = New SqlCommand(StringaSQLGenerico, ConnAdHoc)
                                    CmdGenericoAdHoc.Parameters.AddWithValue("@DescrizioneOrganizzazione", StringaDescrizioneOrganizzazione)

                                    Try
                                        ReaderGenericoAdHoc = CmdGenericoAdHoc.ExecuteReader
                                    Catch ex As Exception
                                        SwErroreConn = True
                                        DescrizioneErroreAdHoc = ex.Message
                                    End Try

                                    If Not SwErroreConn Then

                                        With ReaderGenericoAdHoc

                                            If .HasRows Then

                                                .Read()

                                                OggettoOrganizzazione = .GetGuid(0)
                                                ' The new organization becomes the current one, so
                                                ' its later rows do not raise the overwrite
                                                ' question.
                                                OggettoOrganizzazioneCorrente = OggettoOrganizzazione

                                            Else

                                                ' If the new organization cannot be read back, the
                                                ' row stops without its own message. The
                                                ' "terminate?" question that follows is the only
                                                ' prompt.
                                                SwErroreInterrompente = True

                                            End If

                                            ' The reader is closed so that ConnAdHoc can run the
                                            ' command again for the next new organization.
                                            .Close()

                                        End With
                                    Else

                                        GrigliaDatiVB.AutoResizeColumns()
                                        MsgBox(DescrizioneErroreAdHoc, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        Application.DoEvents()

                                        ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_ERRORE, DescrizioneErroreAdHoc)

                                        SwErroreInterrompente = True

                                    End If

                                Else

                                    ' Reached when the creation failed. The message combines the
                                    ' organization's description with the procedure's error text
                                    ' before it is shown and logged.
                                    Messaggio = My.Resources.Errori_durante_la_creazione_dell_organizzazione + " " + StringaDescrizioneOrganizzazione + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + LogiXSP_internal.DescrizioneErrore + "."

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_ERRORE, Messaggio)
                                    SwErroreInterrompente = True

                                End If

                            End If

                            ' Closing the reader here frees Conn for the next row's lookup,
                            ' whichever branch ran.
                            .Close()

                        End With

                    Else
                        ' The query failed, so there is no reader to close. The row stops and the
                        ' error text is logged.
                        SwErroreInterrompente = True

                        ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_ERRORE, DescrizioneErroreConn)

                    End If

                End If


                ' Each helper returns True on success, and Not turns a failure into the stop flag.
                ' Each step is guarded by both flags, so the first failure skips all later steps.
                ' The order area, site, building, floor, room matters because each call receives
                ' the identifiers of the levels above it.
                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaArea(CInt(ContatoreRigheFileImport), SiglaAreaOrigine, OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoArea, StringaDescrizioneArea)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaSito(CInt(ContatoreRigheFileImport), SiglaAreaOrigine, OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoArea, StringaDescrizioneArea, OggettoSito, StringaDescrizioneSito)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaBuilding(CInt(ContatoreRigheFileImport), SiglaAreaOrigine, OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoArea, StringaDescrizioneArea, OggettoSito, StringaDescrizioneSito, OggettoBuilding, StringaDescrizioneBuilding)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaPiano(CInt(ContatoreRigheFileImport), SiglaAreaOrigine, OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoArea, StringaDescrizioneArea, OggettoSito, StringaDescrizioneSito, OggettoBuilding, StringaDescrizioneBuilding, OggettoPiano, StringaDescrizionePiano)

                End If


                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaRoom(CInt(ContatoreRigheFileImport), SiglaAreaOrigine, OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoArea, StringaDescrizioneArea, OggettoSito, StringaDescrizioneSito, OggettoBuilding, StringaDescrizioneBuilding, OggettoPiano, StringaDescrizionePiano, OggettoRoom, StringaDescrizioneRoom)

                End If


                '***************TIPO HARDWARE ECC ******************************

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    ' Catalogue chain in the order type, producer, model. The producer is tied to
                    ' the type and the model to both, so the order cannot change.
                    SwErroreInterrompente = Not CreaAggiornaTipoHardware(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoTipoHardware, TipoHardware)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaProduttoreHardware(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoTipoHardware, TipoHardware, OggettoProduttoreHardware, StringaProduttoreHardware)

                End If

                'CREIAMO OGGETTO MODELLO HARDWARE
                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaModelloHardware(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoTipoHardware, TipoHardware, OggettoProduttoreHardware, StringaProduttoreHardware, OggettoModelloHardware, StringaModelloHardware, StringaCodiceModelloHardware, StringaDescrizioneModelloHardware)

                End If

                '***************FINE TIPO HARDWARE ECC ******************************


                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    ' The destination triple is built top-down, each level receiving its parent.
                    ' The same three helpers run again below on the origin triple.
                    SwErroreInterrompente = Not CreaAggiornaCentroCosto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoCentroCostoDestinazione, DescrizioneCentroCostoDestinazione)

                End If


                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaCentroSubCosto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoCentroCostoDestinazione, DescrizioneCentroCostoDestinazione, OggettoCentroSubCostoDestinazione, DescrizioneCentroSubCostoDestinazione)

                End If


                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaCentroSubSubCosto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoCentroCostoDestinazione, DescrizioneCentroCostoDestinazione, OggettoCentroSubCostoDestinazione, DescrizioneCentroSubCostoDestinazione, OggettoCentroSubSubCostoDestinazione, DescrizioneCentroSubSubCostoDestinazione)

                End If

                '-------------------------------------------------------------------------

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    ' The contract comes first because priority and coverage are both created
                    ' under it.
                    SwErroreInterrompente = Not CreaAggiornaContratto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoContratto, CodiceContratto)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaPriorità(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoContratto, CodiceContratto, OggettoPriorità, DescrizionePriorità)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaCopertura(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoContratto, CodiceContratto, OggettoCopertura, DescrizioneCopertura)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaFornitore(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoFornitore, DescrizioneFornitore)

                End If


                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaGruppoSupporto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoGruppoSupporto, DescrizioneGruppoSupporto)

                End If

                ' Hardware flags are matched by name. Their values are not needed until the item
                ' itself is written.
                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaFlag1Hardware(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoFlag1Hardware, FlagHardware1)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaFlag2Hardware(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoFlag2Hardware, FlagHardware2)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaFlag3Hardware(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoFlag3Hardware, FlagHardware3)

                End If


                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    ' The origin triple uses the same helpers as the destination one, so a
                    ' description used in both places resolves to the same record.
                    SwErroreInterrompente = Not CreaAggiornaCentroCosto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoCentroCostoOrigine, DescrizioneCentroCostoOrigine)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaCentroSubCosto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoCentroCostoOrigine, DescrizioneCentroCostoOrigine, OggettoCentroSubCostoOrigine, DescrizioneCentroSubCostoOrigine)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaCentroSubSubCosto(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoCentroCostoOrigine, DescrizioneCentroCostoOrigine, OggettoCentroSubCostoOrigine, DescrizioneCentroSubCostoOrigine, OggettoCentroSubSubCostoOrigine, DescrizioneCentroSubSubCostoOrigine)

                End If

                ' Workstation flags are matched by name. Their values go to CreaAggiornaPostazione
                ' below.
                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaFlag1Postazione(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoFlag1Postazione, Flag1Postazione)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaFlag2Postazione(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoFlag2Postazione, Flag2Postazione)

                End If

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    SwErroreInterrompente = Not CreaAggiornaFlag3Postazione(CInt(ContatoreRigheFileImport), OggettoOrganizzazione, StringaDescrizioneOrganizzazione, OggettoFlag3Postazione, Flag3Postazione)

                End If
                '-------------------------------------------------------------------------

                '-------------------------------POSTAZIONE------------------------

                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    ' The location identifiers are copied so the workstation helper and the
                    ' searches work on their own variables. OggettoArea keeps the area helper's
                    ' value, which the log messages later test against GUID_SISTEMA.
                    OggettoAreaPostazione = OggettoArea
                    OggettoSitoPostazione = OggettoSito
                    OggettoBuildingPostazione = OggettoBuilding
                    OggettoPianoPostazione = OggettoPiano
                    OggettoRoomPostazione = OggettoRoom

                    ' The similar-object answer and its confirmation flag are shared with this
                    ' helper across rows. The origin cost-centre and workstation flag identifiers
                    ' gathered above are passed in here.
                    SwErroreInterrompente = Not CreaAggiornaPostazione(CInt(ContatoreRigheFileImport), BottoneAggiornaOggettoEsistenteSimile, SwAggiornaOggettoEsistenteSimileConfermato, OggettoOrganizzazione, StringaDescrizioneOrganizzazione,
                                                                       OggettoAreaPostazione, StringaDescrizioneArea, SiglaAreaOrigine,
                                                                       OggettoSitoPostazione, StringaDescrizioneSito,
                                                                       OggettoBuildingPostazione, StringaDescrizioneBuilding,
                                                                       OggettoPianoPostazione, StringaDescrizionePiano,
                                                                       OggettoRoomPostazione, StringaDescrizioneRoom,
                                                                       OggettoPostazione, StringaDescrizionePostazione,
                                                                       AttributoPostazione1, AttributoPostazione2, AttributoPostazione3, AttributoPostazione5, AttributoPostazione4, AttributoPostazione6, AttributoPostazione7, AttributoPostazione8,
                                                                       OggettoCentroCostoOrigine, OggettoCentroSubCostoOrigine, OggettoCentroSubSubCostoOrigine,
                                                                       OggettoFlag1Postazione, ValoreFlag1Postazione,
                                                                       OggettoFlag2Postazione, ValoreFlag2Postazione,
                                                                       OggettoFlag3Postazione, ValoreFlag3Postazione,
                                                                       AttributoPostazione9)

                End If

                ' Example: origin {A,B,C} and destination {A,B,C} give True; origin {A,B,C} and
                ' destination {A,B,D} give False.
                If OggettoCentroCostoOrigine = OggettoCentroCostoDestinazione And OggettoCentroSubCostoOrigine = OggettoCentroSubCostoDestinazione And OggettoCentroSubSubCostoOrigine = OggettoCentroSubSubCostoDestinazione Then
                    SwStessoInputOutput = True
                Else
                    SwStessoInputOutput = False
                End If

                ' An origin cost centre other than GUID_SISTEMA with a destination equal to
                ' GUID_SISTEMA forces True, whatever the sub-levels hold.
                If OggettoCentroCostoOrigine <> GUID_SISTEMA And OggettoCentroCostoDestinazione = GUID_SISTEMA Then
                    SwStessoInputOutput = True
                End If


                If Not SwErroreInterrompente And Not SwInterruzioneUtente Then

                    ' An item needs at least one identifier: serial, matricola, NetBIOS name, MAC
                    ' address or a non-null ID. ParametroCodice alone does not qualify, so a row
                    ' with only a code goes to the warning below.
                    If Not Trim(ParametroSeriale) = "" Or Not Trim(ParametroMatricola) = "" Or Not Trim(ParametroNomeSystemNameNetBIOS) = "" Or Not Trim(ParametroMACAddress) = "" Or Not ParametroIDUnivoco = GUID_NULLO Then

                        ' Reset before each row's search cascade so a result from the previous row
                        ' cannot leak into this one.
                        OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                        ' Four searches run in this order, and the first hit wins: exact match at
                        ' the row's workstation, exact match elsewhere, similar match at the row's
                        ' workstation, similar match elsewhere. Every branch targets the row's
                        ' workstation as the New location; they differ in the hardware identifier
                        ' and the status.
                        If OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoOrganizzazione,
                                                                              OggettoAreaPostazione, OggettoSitoPostazione, OggettoBuildingPostazione, OggettoPianoPostazione, OggettoRoomPostazione, OggettoPostazione,
                                                                              OggettoHardwareTrovato,
                                                                              SwInserireNellaTabella,
                                                                              OggettoStatoHardware,
                                                                              ParametroSeriale, ParametroMatricola, ParametroCodice, ParametroNomeSystemNameNetBIOS, ParametroMACAddress, ParametroIDUnivoco) Then

                            OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_ESATTA

                            OggettoAreaNew = OggettoAreaPostazione
                            OggettoSitoNew = OggettoSitoPostazione
                            OggettoBuildingNew = OggettoBuildingPostazione
                            OggettoPianoNew = OggettoPianoPostazione
                            OggettoRoomNew = OggettoRoomPostazione
                            OggettoPostazioneNew = OggettoPostazione
                            OggettoHardwareNew = OggettoHardwareTrovato
                            SerialeHardware = ParametroSeriale
                            MatricolaHardware = ParametroMatricola
                            CodiceHardware = ParametroCodice
                            NomeSystemNameNetBIOSHardware = ParametroNomeSystemNameNetBIOS
                            MACAddressHardware = ParametroMACAddress
                            IDUnivocoHardware = ParametroIDUnivoco

                        ElseIf OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoOrganizzazione,
                                                                              OggettoAreaOld, OggettoSitoOld, OggettoBuildingOld, OggettoPianoOld, OggettoRoomOld, OggettoPostazioneOld,
                                                                              OggettoHardwareOld,
                                                                              SwInserireNellaTabella,
                                                                              OggettoStatoHardware,
                                                                              ParametroSeriale, ParametroMatricola, ParametroCodice, ParametroNomeSystemNameNetBIOS, ParametroMACAddress, ParametroIDUnivoco) Then

                            ' The item exists at another workstation. The Old location variables
                            ' passed to this search are what the transfer code later treats as the
                            ' item's current place.
                            OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA
                            OggettoAreaNew = OggettoAreaPostazione
                            OggettoSitoNew = OggettoSitoPostazione
                            OggettoBuildingNew = OggettoBuildingPostazione
                            OggettoPianoNew = OggettoPianoPostazione
                            OggettoRoomNew = OggettoRoomPostazione
                            OggettoPostazioneNew = OggettoPostazione
                            OggettoHardwareNew = OggettoHardwareOld
                            SerialeHardware = ParametroSeriale
                            MatricolaHardware = ParametroMatricola
                            CodiceHardware = ParametroCodice
                            NomeSystemNameNetBIOSHardware = ParametroNomeSystemNameNetBIOS
                            MACAddressHardware = ParametroMACAddress
                            IDUnivocoHardware = ParametroIDUnivoco

                        Else

                            ' The similar searches get copies of the identifiers, kept apart from
                            ' the row's own values, which the branches still use for the written
                            ' record.
                            ParametroSerialeSimile = ParametroSeriale
                            ParametroMatricolaSimile = ParametroMatricola
                            ParametroCodiceSimile = ParametroCodice
                            ParametroNomeSystemNameNetBIOSSimile = ParametroNomeSystemNameNetBIOS
                            ParametroMACAddressSimile = ParametroMACAddress

                            If OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoOrganizzazione,
                                                                              OggettoAreaPostazione, OggettoSitoPostazione, OggettoBuildingPostazione, OggettoPianoPostazione, OggettoRoomPostazione, OggettoPostazione,
                                                                              OggettoHardwareSimile,
                                                                              SwInserireNellaTabella,
                                                                              OggettoStatoHardware,
                                                                              ParametroSerialeSimile, ParametroMatricolaSimile, ParametroCodiceSimile, ParametroNomeSystemNameNetBIOSSimile, ParametroMACAddressSimile,
                                                                              ParametroIDUnivocoSimile) Then

                                OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA
                                OggettoAreaNew = OggettoAreaPostazione
                                OggettoSitoNew = OggettoSitoPostazione
                                OggettoBuildingNew = OggettoBuildingPostazione
                                OggettoPianoNew = OggettoPianoPostazione
                                OggettoRoomNew = OggettoRoomPostazione
                                OggettoPostazioneNew = OggettoPostazione
                                OggettoHardwareNew = OggettoHardwareSimile
                                SerialeHardware = ParametroSeriale
                                MatricolaHardware = ParametroMatricola
                                CodiceHardware = ParametroCodice
                                NomeSystemNameNetBIOSHardware = ParametroNomeSystemNameNetBIOS
                                MACAddressHardware = ParametroMACAddress
                                IDUnivocoHardware = ParametroIDUnivoco

                            ElseIf OggettoSIMILEPresenteNelDatabaseInPostazioneDiversa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoOrganizzazione,
                                                                              OggettoAreaOld, OggettoSitoOld, OggettoBuildingOld, OggettoPianoOld, OggettoRoomOld, OggettoPostazioneOld,
                                                                              OggettoHardwareOld,
                                                                              SwInserireNellaTabella,
                                                                              OggettoStatoHardware,
                                                                              ParametroSerialeSimile, ParametroMatricolaSimile, ParametroCodiceSimile, ParametroNomeSystemNameNetBIOSSimile, ParametroMACAddressSimile,
                                                                              ParametroIDUnivocoSimile) Then

                                OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA
                                OggettoAreaNew = OggettoAreaPostazione
                                OggettoSitoNew = OggettoSitoPostazione
                                OggettoBuildingNew = OggettoBuildingPostazione
                                OggettoPianoNew = OggettoPianoPostazione
                                OggettoRoomNew = OggettoRoomPostazione
                                OggettoPostazioneNew = OggettoPostazione
                                OggettoHardwareNew = OggettoHardwareOld
                                SerialeHardware = ParametroSeriale
                                MatricolaHardware = ParametroMatricola
                                CodiceHardware = ParametroCodice
                                NomeSystemNameNetBIOSHardware = ParametroNomeSystemNameNetBIOS
                                MACAddressHardware = ParametroMACAddress
                                IDUnivocoHardware = ParametroIDUnivoco

                            Else

                                ' Nothing matched. A null hardware identifier marks the item as
                                ' one to create.
                                OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                OggettoAreaNew = OggettoAreaPostazione
                                OggettoSitoNew = OggettoSitoPostazione
                                OggettoBuildingNew = OggettoBuildingPostazione
                                OggettoPianoNew = OggettoPianoPostazione
                                OggettoRoomNew = OggettoRoomPostazione
                                OggettoPostazioneNew = OggettoPostazione
                                OggettoHardwareNew = GUID_NULLO
                                SerialeHardware = ParametroSeriale
                                MatricolaHardware = ParametroMatricola
                                CodiceHardware = ParametroCodice
                                NomeSystemNameNetBIOSHardware = ParametroNomeSystemNameNetBIOS
                                MACAddressHardware = ParametroMACAddress
                                IDUnivocoHardware = ParametroIDUnivoco

                            End If

                        End If

                        ' For a similar match, the message lists the row's full item description
                        ' and then the identifiers held in the Simile copies.
                        If OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA Or
                            OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then

                            MessaggioAggiornamentoHardwareSimile = My.Resources.L_oggetto_hardware_presente_nel_file_di_input
                            MessaggioAggiornamentoHardwareSimile = MessaggioAggiornamentoHardwareSimile + " (" + StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                            MessaggioAggiornamentoHardwareSimile = MessaggioAggiornamentoHardwareSimile + ") " + My.Resources.non_è_presente_nel_database_ma_è_presente_un_oggetto_simile
                            MessaggioAggiornamentoHardwareSimile = MessaggioAggiornamentoHardwareSimile + " (" + StringaOggettoHardwareRidotta(ParametroNomeSystemNameNetBIOSSimile, ParametroSerialeSimile, ParametroMatricolaSimile, ParametroMACAddressSimile, ParametroIDUnivocoSimile)
                            MessaggioAggiornamentoHardwareSimile = MessaggioAggiornamentoHardwareSimile + "). " + My.Resources.Vuoi_aggiornare_l_oggetto_presente_o_creare_un_oggetto_nuovo

                            ' The dialog is shown only until it sets
                            ' SwBottoneOggettoSimileConfermato. After that, the stored answer is
                            ' reused for every similar row.
                            If Not SwBottoneOggettoSimileConfermato Then

                                BottoneOggettoSimile = ListaDistaccabileCaricamentoDatiDialogOggettoSimile.ShowDialogConDati(My.Resources.Aggiornamento_hardware_simile, MessaggioAggiornamentoHardwareSimile, IconeDialogOggettoSimileSelezione.ICONA_EXCLAMATION, SwBottoneOggettoSimileConfermato)

                                Application.DoEvents()
                            End If
                            ' Choosing create treats the row as not found, so a new item is
                            ' written next to the similar one rather than updating it.
                            If BottoneOggettoSimile = BottoniDialogOggettoSimile.BUTTON_CREA Then
                                OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                OggettoAreaNew = OggettoAreaPostazione
                                OggettoSitoNew = OggettoSitoPostazione
                                OggettoBuildingNew = OggettoBuildingPostazione
                                OggettoPianoNew = OggettoPianoPostazione
                                OggettoRoomNew = OggettoRoomPostazione
                                OggettoPostazioneNew = OggettoPostazione
                                OggettoHardwareNew = GUID_NULLO
                                SerialeHardware = ParametroSeriale
                                MatricolaHardware = ParametroMatricola
                                CodiceHardware = ParametroCodice
                                NomeSystemNameNetBIOSHardware = ParametroNomeSystemNameNetBIOS
                                MACAddressHardware = ParametroMACAddress
                                IDUnivocoHardware = ParametroIDUnivoco

                            End If

                        End If

                        ' BottoneOggettoSimile is not reset per row. It keeps the last answer
                        ' given in the similar-object dialog, or BUTTON_AGGIORNA if none was
                        ' given. A skip applies only to rows still found as similar.
                        If BottoneOggettoSimile <> BottoniDialogOggettoSimile.BUTTON_SALTA Or (OggettoEsistenteSimile <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA And OggettoEsistenteSimile <> StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA) Then

                            ' Messaggio starts as the item's description, and each branch below
                            ' wraps it in a location path and an action text.
                            Messaggio = StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                            SwEsclusoDalleImpostazioniImport = False


                            ' Example outcomes: not found with update-only is excluded; not found
                            ' with update-and-create or create-only is created; found with
                            ' update-only or update-and-create is updated and may be moved; found
                            ' with create-only is excluded. Any other button value matches no
                            ' Case, so the exclusion flag keeps the False set above and the call
                            ' still runs.
                            Select Case OggettoEsistenteSimile

                                Case StatoRicercaOggettoHardware.OGGETTO_NON_TROVATO

                                    Select Case BottoneDialogTipoImportDaEseguire

                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO
                                            SwEsclusoDalleImpostazioniImport = True

                                            ' When the row's area is GUID_SISTEMA, the path shown
                                            ' is only the organization plus Carico or Scarico;
                                            ' otherwise it lists every location level. Comparing
                                            ' ToString forms gives the same result as comparing
                                            ' the Guid values.
                                            If OggettoArea.ToString = GUID_SISTEMA.ToString Then

                                                If OggettoSottoAreaPerScarico.ToString = GUID_POSTAZIONE_CARICO.ToString Then

                                                    Messaggio = My.Resources.L_oggetto + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Carico + "\" + Messaggio + " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente

                                                Else
                                                    Messaggio = My.Resources.L_oggetto + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Scarico + "\" + Messaggio + " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                                End If


                                            Else
                                                Messaggio = My.Resources.L_oggetto + " " + StringaDescrizioneOrganizzazione + "\" + StringaDescrizioneArea + "\" + StringaDescrizioneSito + "\" + StringaDescrizioneBuilding + "\" + StringaDescrizionePiano + "\" + StringaDescrizioneRoom + "\" + StringaDescrizionePostazione + "\" + Messaggio + " " + My.Resources.non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If

                                            ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_WARNING, Messaggio)

                                        ' Creation is logged as info before the create-or-modify
                                        ' call, which follows this Select.
                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA, BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO

                                            SwEsclusoDalleImpostazioniImport = False

                                            If OggettoArea.ToString = GUID_SISTEMA.ToString Then

                                                If OggettoSottoAreaPerScarico.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                    Messaggio = My.Resources.Creazione_oggetto_hardware + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Carico + "\" + Messaggio
                                                Else
                                                    Messaggio = My.Resources.Creazione_oggetto_hardware + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Scarico + "\" + Messaggio

                                                End If

                                            Else
                                                Messaggio = My.Resources.Creazione_oggetto_hardware + " " + StringaDescrizioneOrganizzazione + "\" + StringaDescrizioneArea + "\" + StringaDescrizioneSito + "\" + StringaDescrizioneBuilding + "\" + StringaDescrizionePiano + "\" + StringaDescrizioneRoom + "\" + StringaDescrizionePostazione + "\" + Messaggio
                                            End If

                                            ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_INFO, Messaggio)

                                    End Select


                                Case Else

                                    Select Case BottoneDialogTipoImportDaEseguire

                                        ' The update is logged as info before any move question,
                                        ' so the log line shows the path from the row, not any
                                        ' previous location.
                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO, BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
                                            SwEsclusoDalleImpostazioniImport = False
                                            If OggettoArea.ToString = GUID_SISTEMA.ToString Then

                                                If OggettoSottoAreaPerScarico.ToString = GUID_POSTAZIONE_CARICO.ToString Then

                                                    Messaggio = My.Resources.Aggiornamento_oggetto_hardware + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Carico + "\" + Messaggio
                                                Else
                                                    Messaggio = My.Resources.Aggiornamento_oggetto_hardware + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Scarico + "\" + Messaggio

                                                End If

                                            Else
                                                Messaggio = My.Resources.Aggiornamento_oggetto_hardware + " " + StringaDescrizioneOrganizzazione + "\" + StringaDescrizioneArea + "\" + StringaDescrizioneSito + "\" + StringaDescrizioneBuilding + "\" + StringaDescrizionePiano + "\" + StringaDescrizioneRoom + "\" + StringaDescrizionePostazione + "\" + Messaggio
                                            End If

                                            ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_INFO, Messaggio)

                                            ' Only items found at another workstation raise the
                                            ' transfer question. Items found at the row's own
                                            ' workstation are updated in place.
                                            If OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA Or OggettoEsistenteSimile = StatoRicercaOggettoHardware.OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA Then

                                                ' PosizioneOrigineOggetto describes the row's
                                                ' workstation, OggettoPostazione.
                                                ' PosizioneDestinazioneOggetto describes the one
                                                ' the object was found at, OggettoPostazioneOld.
                                                ' The messages below use them with that meaning.
                                                PosizioneOrigineOggetto = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoOrganizzazione, OggettoPostazione)

                                                ' The current organization equals
                                                ' OggettoOrganizzazione once the organization step
                                                ' has passed: it was either confirmed, created or
                                                ' already the same.
                                                PosizioneDestinazioneOggetto = StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoOrganizzazioneCorrente, OggettoPostazioneOld)

                                                ' Once the dialog confirms its answer, it is not
                                                ' shown again and the stored answer is applied to
                                                ' this and later moves.
                                                If Not SwTrasferimentoOggettoConfermato Then

                                                    DialogTrasferimentoOggetto = New FormCaricamentoDatiDialogTrasferimentoOggetto

                                                    Messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                                                    Messaggio = Messaggio + " " + My.Resources.è_presente_nella_postazione + " " + PosizioneDestinazioneOggetto
                                                    Messaggio = Messaggio + " " + My.Resources.ma_risulta_spostato_nella_postazione + " " + PosizioneOrigineOggetto
                                                    Messaggio = Messaggio + " " + My.Resources.in_base_al_file_di_input_corrente_Vuoi_effettuare_un_trasferimento

                                                    GrigliaDatiVB.AutoResizeColumns()

                                                    ' The dialog receives both locations, the hardware
                                                    ' identifier and the message. It returns the chosen
                                                    ' button and may update StringaTrasferimentoHardware
                                                    ' and the confirmation flag.
                                                    BottoneTrasferimentoOggetto = DialogTrasferimentoOggetto.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoOrganizzazione, OggettoAreaOld, OggettoSitoOld, OggettoBuildingOld, OggettoPianoOld, OggettoRoomOld, OggettoPostazioneOld, OggettoAreaNew, OggettoSitoNew, OggettoBuildingNew, OggettoPianoNew, OggettoRoomNew, OggettoPostazione, OggettoHardwareNew, Messaggio, StringaTrasferimentoHardware, SwTrasferimentoOggettoConfermato)

                                                    ' For a transfer, the move is logged. Otherwise the
                                                    ' New location is set back to the Old one, so the
                                                    ' later update keeps the item where it already is.
                                                    If BottoneTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then

                                                        Messaggio = My.Resources.Trasferimento_oggetto_con + " " + StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                                                        Messaggio = Messaggio + " " + My.Resources.dalla_postazione + " " + PosizioneDestinazioneOggetto
                                                        Messaggio = Messaggio + " " + My.Resources.alla_postazione + " " + PosizioneOrigineOggetto + "."

                                                        ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_INFO, Messaggio)

                                                    Else
                                                        OggettoAreaNew = OggettoAreaOld
                                                        OggettoSitoNew = OggettoSitoOld
                                                        OggettoBuildingNew = OggettoBuildingOld
                                                        OggettoPianoNew = OggettoPianoOld
                                                        OggettoRoomNew = OggettoRoomOld
                                                        OggettoPostazioneNew = OggettoPostazioneOld

                                                        Messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                                                        Messaggio = Messaggio + " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " + PosizioneDestinazioneOggetto
                                                        Messaggio = Messaggio + " " + My.Resources.alla_postazione + " " + PosizioneOrigineOggetto + " " + My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente

                                                        ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_WARNING, Messaggio)
                                                    End If

                                                End If

                                                ' This uses the answer just given or the one stored
                                                ' earlier. The move runs before the create-or-modify
                                                ' call, so the update then writes the item at its
                                                ' New workstation.
                                                If BottoneTrasferimentoOggetto = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI Then

                                                    LogiXSP_internal.SPHardwareSposta(NomeServer_internal, NomeDataBase_internal, False, OggettoOrganizzazione, OggettoAreaOld, OggettoSitoOld, OggettoBuildingOld, OggettoPianoOld, OggettoRoomOld, OggettoPostazioneOld, OggettoAreaNew, OggettoSitoNew, OggettoBuildingNew, OggettoPianoNew, OggettoRoomNew, OggettoPostazione, OggettoHardwareNew, StringaTrasferimentoHardware, False)

                                                    ' A failed move is shown and logged as an error but
                                                    ' does not set SwErroreInterrompente, so the row
                                                    ' continues to the create-or-modify call with the
                                                    ' New location.
                                                    If LogiXSP_internal.ErroreProcedura Then

                                                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                                        Messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                                                        Messaggio = Messaggio + " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " + PosizioneDestinazioneOggetto
                                                        Messaggio = Messaggio + " " + My.Resources.alla_postazione + " " + PosizioneOrigineOggetto + " " + My.Resources.a_causa_del_seguente_errore + ": " + LogiXSP_internal.DescrizioneErrore

                                                        ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_ERRORE, Messaggio)

                                                    Else

                                                        Messaggio = My.Resources.Trasferimento_oggetto_con + " " + StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                                                        Messaggio = Messaggio + " " + My.Resources.dalla_postazione + " " + PosizioneDestinazioneOggetto
                                                        Messaggio = Messaggio + " " + My.Resources.alla_postazione + " " + PosizioneOrigineOggetto + "."

                                                        ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_INFO, Messaggio)

                                                    End If
                                                Else
                                                    ' With no transfer, the New location goes back to
                                                    ' the Old one, and a warning records that the file's
                                                    ' workstation was not applied.
                                                    OggettoAreaNew = OggettoAreaOld
                                                    OggettoSitoNew = OggettoSitoOld
                                                    OggettoBuildingNew = OggettoBuildingOld
                                                    OggettoPianoNew = OggettoPianoOld
                                                    OggettoRoomNew = OggettoRoomOld
                                                    OggettoPostazioneNew = OggettoPostazioneOld

                                                    Messaggio = My.Resources.L_oggetto_hardware_con + " " + StringaOggettoHardwareEstesa(TipoHardware, StringaProduttoreHardware, StringaModelloHardware, ParametroNomeSystemNameNetBIOS, ParametroSeriale, ParametroMatricola, ParametroMACAddress, ParametroIDUnivoco)
                                                    Messaggio = Messaggio + " " + My.Resources.non_è_stato_trasferito_dalla_postazione + " " + PosizioneDestinazioneOggetto
                                                    Messaggio = Messaggio + " " + My.Resources.alla_postazione + " " + PosizioneOrigineOggetto + " " + My.Resources.come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente

                                                    ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_WARNING, Messaggio)

                                                End If

                                                Application.DoEvents()

                                            End If

                                        ' Existing items are left unchanged when only creation was
                                        ' requested, and a warning records each one.
                                        Case BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO
                                            SwEsclusoDalleImpostazioniImport = True

                                            If OggettoArea.ToString = GUID_SISTEMA.ToString Then

                                                If OggettoSottoAreaPerScarico.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                                                    Messaggio = My.Resources.L_oggetto + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Carico + "\" + Messaggio + " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                                Else
                                                    Messaggio = My.Resources.L_oggetto + " " + StringaDescrizioneOrganizzazione + "\" + My.Resources.Scarico + "\" + Messaggio + " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente

                                                End If

                                            Else
                                                Messaggio = My.Resources.L_oggetto + " " + StringaDescrizioneOrganizzazione + "\" + StringaDescrizioneArea + "\" + StringaDescrizioneSito + "\" + StringaDescrizioneBuilding + "\" + StringaDescrizionePiano + "\" + StringaDescrizioneRoom + "\" + StringaDescrizionePostazione + "\" + Messaggio + " " + My.Resources.non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente
                                            End If

                                            ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_WARNING, Messaggio)


                                    End Select

                            End Select

                            ' The item is written unless the import-type rules excluded it. The
                            ' New location and hardware identifier chosen above decide where and
                            ' which record is affected.
                            If Not SwEsclusoDalleImpostazioniImport Then

                                ' Parameters are positional. OggettoHardwareNew is GUID_NULLO
                                ' exactly when a branch above chose to create and holds the found
                                ' identifier when updating. The fixed GUID_NULLO, empty-string and
                                ' DATA_DUMMY arguments fill positions the file does not supply.
                                LogiXSP_internal.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDataBase_internal, False,
                                           OggettoOrganizzazione,
                                           OggettoAreaNew,
                                           OggettoSitoNew,
                                           OggettoBuildingNew,
                                           OggettoPianoNew,
                                           OggettoRoomNew,
                                           OggettoPostazioneNew,
                                           OggettoHardwareNew,
                                           OggettoTipoHardware,
                                           OggettoProduttoreHardware,
                                           OggettoModelloHardware,
                                           SwInserireNellaTabella,
                                           SwStessoInputOutput,
                                           OggettoStatoHardware,
                                           OggettoCentroCostoDestinazione,
                                           OggettoCentroSubCostoDestinazione,
                                           OggettoCentroSubSubCostoDestinazione,
                                           GUID_NULLO,
                                           OggettoContratto,
                                           OggettoPriorità,
                                           OggettoCopertura,
                                           GUID_NULLO,
                                           GUID_NULLO,
                                           OggettoGruppoSupporto,
                                           OggettoFornitore,
                                           CampoHardware01,
                                           DataHardware1,
                                           DataHardware2,
                                           CampoByteHardware,
                                           CampoHardware02,
                                           SwHardware1,
                                           SwHardware2,
                                           NomeSystemNameNetBIOSHardware,
                                           CodiceHardware,
                                           CampoHardware03,
                                           CampoHardware04,
                                           CampoHardware05,
                                           CampoHardware06,
                                           CampoLongHardware,
                                           CampoHardware07,
                                           NumeroHardware1,
                                           NumeroHardware2,
                                           NumeroHardware3,
                                           NumeroHardware4,
                                           MACAddressHardware,
                                           CampoHardware08,
                                           CampoHardware09,
                                           SerialeHardware,
                                           "",
                                           CampoHardware10,
                                           DataHardware3,
                                           CampoHardware11,
                                           MatricolaHardware,
                                           CampoHardware15,
                                           IDUnivocoHardware,
                                           OggettoFlag1Hardware,
                                           ValoreFlagHardware1,
                                           OggettoFlag2Hardware,
                                           ValoreFlagHardware2,
                                           OggettoFlag3Hardware,
                                           ValoreFlagHardware3,
                                           CampoHardware12,
                                           "",
                                           CampoHardware13,
                                           "",
                                           CampoHardware14,
                                           DATA_DUMMY,
                                           SQLAC)


                                ' A failed write stops the row and is shown, logged and flagged,
                                ' like any other stop.
                                If LogiXSP_internal.ErroreProcedura Then

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)

                                    SwErroreInterrompente = True

                                End If
                            End If
                        End If

                    Else

                        SwErroreInterrompente = False
                        ' An item with no identifier is only logged as a warning, and the import
                        ' goes on with the next row.
                        Messaggio = My.Resources.Trovato_hardware_con_serial_number_matricola_nome_NetBIOS_e_MAC_address_vuoti_alla_riga + " " + ContatoreRigheFileImport.ToString + ". " + My.Resources.Questo_elemento_non_può_essere_importato_e_non_verrà_quindi_considerato
                        ScriviRigaLog(ContatoreRigheFileImport, TipoRigaLog.RIGA_WARNING, Messaggio)

                    End If
                End If

                ' Example with a header and three rows (maximum 4): the counter moves from 2 to 3,
                ' then 4, then 5. The value 5 is skipped by the guard, which keeps Value within
                ' Maximum, since a larger value is rejected by ProgressBar.
                ContatoreRigheFileImport = ContatoreRigheFileImport + 1

                If ContatoreRigheFileImport <= ProgressBarCaricamentoDati.Maximum Then
                    ProgressBarCaricamentoDati.Value = CInt(ContatoreRigheFileImport)
                End If


                ' The next line is read before the stop question. If the user continues, the loop
                ' resumes with the next row and the failed row is not retried.
                RigaLetta = FileReaderImport.ReadLine


                ' Answering No clears only SwErroreInterrompente. A SwInterruzioneUtente set by
                ' the organization prompts still ends the loop.
                If SwErroreInterrompente Then

                    Dim RispostaInterruzione As MsgBoxResult = MsgBox(My.Resources.Vuoi_terminare_il_caricamento_dei_dati, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                    If RispostaInterruzione = MsgBoxResult.No Then

                        SwErroreInterrompente = False
                    End If

                End If
            Loop

            ' The interruption is logged with row 0 because it applies to the whole run.
            If SwInterruzioneUtente Then

                ScriviRigaLog(0, TipoRigaLog.RIGA_ERRORE, My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente)

            End If

            GrigliaDatiVB.AutoResizeColumns()
            SwAggiornamentoInEsecuzione = False

            ProgressBarCaricamentoDati.Visible = False

            FinestraMDIMain_global.Cursor = Cursors.Default

            ' All three connections are closed here, after the loop on the import path.
            Conn.Close()

            ConnAdHoc.Close()

            ConnX.Close()

            ' The structure tree is cleared and reloaded so it shows the records created or
            ' updated by this run.
            FinestraMDIMain_global.Asset1.Albero.Nodes.Clear()
            LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(FinestraMDIMain_global.Asset1, False, False)

            ' After the loop, SwErroreInterrompente is True only when the user answered Yes to the
            ' terminate question, which gives the error message. Reaching the end of file with
            ' both flags clear gives the information message.
            If Not SwInterruzioneUtente Then
                If Not SwErroreInterrompente Then
                    MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_Numero_di_oggetti_creati_o_aggiornati + ": " + ContatoreRigheFileImport.ToString, MsgBoxStyle.Information, My.Resources.Attenzione)

                Else
                    MsgBox(My.Resources.Il_caricamento_dei_dati_è_terminato_a_causa_di_un_errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else
                MsgBox(My.Resources.Interruzione_del_caricamento_dati_da_parte_dell_utente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

        End If

        ' Closes the reader opened last: the import reader on the main path, or the counting
        ' reader when a connection failed.
        FileReaderImport.Close()
        GrigliaDatiVB.AutoResizeColumns()

        ' The empty catch lets a grid with fewer than two columns pass without an error. Only the
        ' first two columns are made sortable.
        Try

            GrigliaDatiVB.Columns(0).SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns(1).SortMode = DataGridViewColumnSortMode.Automatic

        Catch ex As Exception

        End Try

        ' The default cursor is restored on both paths, including the one where a connection
        ' failed.
        FinestraMDIMain_global.Cursor = Cursors.Default

    End Sub

End Class

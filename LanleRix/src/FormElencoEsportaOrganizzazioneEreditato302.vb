' Fills an MDI child grid with organisation, location, workstation and hardware data read from SQL
' Server for export. ShowNoDialogConDati must run first: it stores server, database, timeout, the
' count and data queries, the caller's progress bar and the title, reads the record count and
' shows the form. CaricaTabellaEsportazioneAsincrona then rebuilds the columns and runs the data
' query asynchronously while pumping messages. It copies each reader row into the record fields
' and hands them to AggiungiRigaTabellaEsportazione, which writes one grid row and resolves
' cost-centre names through three synchronous lookups. SwRichiestaChiusuraForm, set by
' EseguiClosing, stops the waiting and reading loops.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.ModuloComuni

''' <summary>
''' EseguiLoad and EseguiClosing override the base form and call the base version before their own
''' steps. GrigliaDatiVB is the only grid written here. The in-progress flag and the stored server,
''' database and timeout are shared by every method below. A load may only start after
''' ShowNoDialogConDati has stored those values and the progress bar, because
''' CaricaTabellaEsportazioneAsincrona reads them without checking.
''' </summary>
Public Class FormElencoEsportaOrganizzazioneEreditato302
    Inherits FormMDIChildGenerico

    ' - - - - - - - - - - - - - variabili per gestione della query da lanciare
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Run by ShowNoDialogConDati. Its first column is read with GetInt32, so it must be a SQL int.
    ''' That value is the record count that becomes the progress bar's Maximum, for example 1250
    ''' records giving Maximum 1250.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Data query run by CaricaTabellaEsportazioneAsincrona. Its columns are read by position, 87
    ''' of them from index 0 to 86, in the exact order and SQL types the read loop expects. The
    ''' three cost-centre lookup functions declare a local variable with this same name, so building
    ''' their query text never overwrites this field.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""

    ' in questa sezione vanno impostati i controlli DataGridView in funzione dei campi da visualizzare
    Private ColonnaDescrizioneOrganizzazione As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneArea As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneSito As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneBuilding As New DataGridViewTextBoxColumn
    Private ColonnaDescrizionePiano As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneRoom As New DataGridViewTextBoxColumn
    Private ColonnaDescrizionePostazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneTelefono As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneTelefono2 As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneTelefonoAbitazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneTelefonoAbitazione2 As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneTelefonoMobile As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneTelefonoFax As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneEMail As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneUtenteDominioAssociato As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneDescrizioneCentroCosto As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneDescrizioneCentroSubCosto As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneDescrizioneCentroSubSubCosto As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneDescrizioneFlag1Postazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneNoteFlag1Postazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneDescrizioneFlag2Postazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneNoteFlag2Postazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneDescrizioneFlag3Postazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneNoteFlag3Postazione As New DataGridViewTextBoxColumn
    Private ColonnaPostazioneNotePostazione As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneTipoHardware As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneProduttore As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneModello As New DataGridViewTextBoxColumn
    Private ColonnaPartNumber As New DataGridViewTextBoxColumn
    Private ColonnaNoteModello As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneCentroCosto As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneCentroSubCosto As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneCentroSubSubCosto As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneContratto As New DataGridViewTextBoxColumn
    Private ColonnaDescrizionePriorità As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneCopertura As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFornitore As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneGruppoSupporto As New DataGridViewTextBoxColumn
    Private ColonnaNumeroBolla As New DataGridViewTextBoxColumn
    Private ColonnaDataBolla As New DataGridViewTextBoxColumn
    Private ColonnaDataDecorrenzaGaranzia As New DataGridViewTextBoxColumn
    Private ColonnaDurataGaranziaMesi As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneHardware As New DataGridViewTextBoxColumn
    Private ColonnaAttivaAssistenzaHardware As New DataGridViewTextBoxColumn
    Private ColonnaAttivaAggiornamentoAutomatico As New DataGridViewTextBoxColumn
    Private ColonnaNomeNetBIOS As New DataGridViewTextBoxColumn
    Private ColonnaLoginUtente As New DataGridViewTextBoxColumn
    Private ColonnaNomeUtente As New DataGridViewTextBoxColumn
    Private ColonnaDominioWorkgroup As New DataGridViewTextBoxColumn
    Private ColonnaNomeSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaVersioneSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaServicePackSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaLinguaSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaRAM As New DataGridViewTextBoxColumn
    Private ColonnaTipoCPU As New DataGridViewTextBoxColumn
    Private ColonnaNumeroCPU As New DataGridViewTextBoxColumn
    Private ColonnaNumeroCore As New DataGridViewTextBoxColumn
    Private ColonnaNumeroVCPU As New DataGridViewTextBoxColumn
    Private ColonnaVelocitàCPU As New DataGridViewTextBoxColumn
    Private ColonnaIndirizzoMAC As New DataGridViewTextBoxColumn
    Private ColonnaIndirizzoIPv4 As New DataGridViewTextBoxColumn
    Private ColonnaIndirizzoIPv6 As New DataGridViewTextBoxColumn
    Private ColonnaSerialNumber As New DataGridViewTextBoxColumn
    Private ColonnaMatricola As New DataGridViewTextBoxColumn
    Private ColonnaUUID As New DataGridViewTextBoxColumn
    Private ColonnaVersioneBIOS As New DataGridViewTextBoxColumn
    Private ColonnaDataBIOS As New DataGridViewTextBoxColumn
    Private ColonnaPasswordBIOS As New DataGridViewTextBoxColumn
    Private ColonnaIMEI As New DataGridViewTextBoxColumn
    Private ColonnaPUK As New DataGridViewTextBoxColumn
    Private ColonnaMSISDN As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag1Hardware As New DataGridViewTextBoxColumn
    Private ColonnaNoteFlag1Hardware As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag2Hardware As New DataGridViewTextBoxColumn
    Private ColonnaNoteFlag2Hardware As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag3Hardware As New DataGridViewTextBoxColumn
    Private ColonnaNoteFlag3Hardware As New DataGridViewTextBoxColumn
    Private ColonnaNote As New DataGridViewTextBoxColumn

    ' valori del record corrente da inserire nella griglia
    Private SIDOrganizzazione As System.Guid
    ''' <summary>
    ''' The record fields hold one reader row at a time. The read loop overwrites them, then
    ''' AggiungiRigaTabellaEsportazione reads them, so they are state shared by those two methods
    ''' and meaningful only between those two steps. SIDOrganizzazione, declared just above, is the
    ''' first key of every cost-centre lookup.
    ''' </summary>
    Private DescrizioneOrganizzazione As String = ""
    ''' <summary>
    ''' Compared with GUID_SISTEMA, through their string forms, to decide whether the six location
    ''' cells show real descriptions or one of the two bold markers.
    ''' </summary>
    Private SIDArea As System.Guid
    Private DescrizioneArea As String = ""
    Private DescrizioneSito As String = ""
    Private DescrizioneBuilding As String = ""
    Private DescrizionePiano As String = ""
    Private DescrizioneRoom As String = ""
    ''' <summary>
    ''' Consulted only when SIDArea equals GUID_SISTEMA. If it equals GUID_POSTAZIONE_CARICO, the
    ''' location cells show a green empty value; any other value gives the red Scarico text.
    ''' </summary>
    Private SIDPostazione As System.Guid
    Private DescrizionePostazione As String = ""
    Private Telefono As String = ""
    Private Telefono2 As String = ""
    Private TelefonoAbitazione As String = ""
    Private TelefonoAbitazione2 As String = ""
    Private TelefonoMobile As String = ""
    Private TelefonoFax As String = ""
    Private EMail As String = ""
    Private UtenteDominioAssociato As String = ""
    ''' <summary>
    ''' The three workstation cost-centre keys are never displayed themselves. They feed
    ''' LeggiDescrizioneCentroCosto, LeggiDescrizioneCentroSubCosto and
    ''' LeggiDescrizioneCentroSubSubCosto. This first key alone decides whether any of the three
    ''' workstation cost-centre cells is filled.
    ''' </summary>
    Private SIDCentroCostoPostazione As System.Guid
    Private SIDCentroSubCostoPostazione As System.Guid
    Private SIDCentroSubSubCostoPostazione As System.Guid
    Private DescrizioneFlag1Postazione As String = ""
    Private NoteFlag1Postazione As String = ""
    Private DescrizioneFlag2Postazione As String = ""
    Private NoteFlag2Postazione As String = ""
    Private DescrizioneFlag3Postazione As String = ""
    Private NoteFlag3Postazione As String = ""
    Private NotePostazione As String = ""
    Private DescrizioneTipoHardware As String = ""
    Private DescrizioneProduttore As String = ""
    Private DescrizioneModello As String = ""
    Private PartNumber As String = ""
    Private NoteModello As String = ""
    Private DescrizioneCentroCosto As String = ""
    Private DescrizioneCentroSubCosto As String = ""
    Private DescrizioneCentroSubSubCosto As String = ""
    Private DescrizioneContratto As String = ""
    Private DescrizionePriorità As String = ""
    Private DescrizioneCopertura As String = ""
    Private DescrizioneFornitore As String = ""
    Private DescrizioneGruppoSupporto As String = ""
    ''' <summary>
    ''' When equal to GUID_SISTEMA, the type, producer and model cells are left empty together, even
    ''' though their descriptions were read.
    ''' </summary>
    Private SIDTipoHardware As System.Guid
    ''' <summary>
    ''' The hardware's own cost-centre key, read at index 33, separate from the workstation keys at
    ''' 18 to 20. It gates the three hardware cost-centre cells the same way
    ''' SIDCentroCostoPostazione gates the workstation ones.
    ''' </summary>
    Private SIDCentroCosto As System.Guid
    Private SIDCentroSubCosto As System.Guid
    Private SIDCentroSubSubCosto As System.Guid
    Private SIDContratto As System.Guid
    Private SIDPriorità As System.Guid
    Private SIDCopertura As System.Guid
    Private SIDFornitore As System.Guid
    Private SIDGruppoSupporto As System.Guid
    Private NumeroBolla As String = ""
    Private DataBolla As System.DateTime
    Private DataDecorrenzaGaranzia As System.DateTime
    ''' <summary>
    ''' Read with GetByte, so the query must return a tinyint here, a value from 0 to 255 months.
    ''' </summary>
    Private DurataGaranziaMesi As Byte
    Private DescrizioneHardware As String = ""
    Private DataUltimoAggiornamentoAutomatico As System.DateTime
    Private AttivaAggiornamentoAutomatico As Boolean
    Private AttivaAssistenzaHardware As Boolean
    Private NomeNetBIOS As String = ""
    Private DataUltimaLogin As System.DateTime
    Private LoginUtente As String = ""
    Private NomeUtente As String = ""
    Private DominioWorkgroup As String = ""
    Private NomeSistemaOperativo As String = ""
    Private VersioneSistemaOperativo As String = ""
    Private ServicePackSistemaOperativo As String = ""
    Private LinguaSistemaOperativo As String = ""
    ''' <summary>
    ''' Read with GetInt64 from a bigint column and shown raw in bytes. For example, 8589934592
    ''' corresponds to 8 GiB.
    ''' </summary>
    Private RAM As Long
    Private TipoCPU As String = ""
    ''' <summary>
    ''' NumeroCPU, NumeroCore and NumeroVCPU are read with GetInt16, so the query must return
    ''' smallint for each of them.
    ''' </summary>
    Private NumeroCPU As Short
    Private NumeroCore As Short
    Private NumeroVCPU As Short
    Private VelocitàCPU As Integer
    Private IndirizzoMAC As String = ""
    Private IndirizzoIPv4 As String = ""
    Private IndirizzoIPv6 As String = ""
    Private Matricola As String = ""
    Private SerialNumber As String = ""
    ''' <summary>
    ''' Shown as its string form unless it equals GUID_NULLO, in which case the grid cell gets no
    ''' value.
    ''' </summary>
    Private UUID As System.Guid
    Private VersioneBIOS As String = ""
    ''' <summary>
    ''' Compared with DATA_DUMMY before display. An equal value leaves the BIOS date cell without a
    ''' value, as happens for both document dates.
    ''' </summary>
    Private DataBIOS As System.DateTime
    Private PasswordBIOS As String = ""
    Private IMEI As String = ""
    Private PUK As String = ""
    Private MSISDN As String = ""
    Private DescrizioneFlag1Hardware As String = ""
    Private NoteFlag1Hardware As String = ""
    Private DescrizioneFlag2Hardware As String = ""
    Private NoteFlag2Hardware As String = ""
    Private DescrizioneFlag3Hardware As String = ""
    Private NoteFlag3Hardware As String = ""
    Private LoginOperatoreModifica As String = ""
    Private DataModifica As Date
    Private Note As String = ""
    ''' <summary>
    ''' The caller's progress bar, stored by ShowNoDialogConDati. This form sets its Maximum, Value
    ''' and Visible but does not create it. EseguiClosing writes to it, which works because the form
    ''' becomes visible only after this field has been assigned.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Copy of the Maximum derived from the record count. The read loop writes it back into the bar
    ''' on every row, so the count read at show time stays in force. For example, a count of 1250
    ''' keeps Maximum at 1250 for the whole load.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ' - - - - - - - - - - - - - variabili per la gestione del caricamento asincrono dei dati nella griglia
    Private NumeroRecord As Long

    ' - - - - - - - - - - - - - variabili di controllo del processo
    Private SwRichiestaChiusuraForm As Boolean = False


    '    **************************************************************************************
    Public Function ShowNoDialogConDati(ByVal Server As String, _
                                        ByVal DataBase As String, _
                                        ByVal ConnTimeOut As Short, _
                                        ByVal StringaCount As String, _
                                        ByVal StringaQuery As String, _
                                        ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByVal Titolo As String) As Boolean

        ' restituisce TRUE se il form puo' essere caricato

        Dim SwErrore As Boolean
        ' Returns True and shows the form once the count has been read. The return value depends
        ' only on SwErroreSqlDataReader (an open, start or EndExecuteReader failure) and on the in-progress guard
        ' below. If a load is already running, it shows a message and returns False without
        ' touching stored settings.
        Dim ErrMsg As String = ""
        Dim cnn As SqlConnection
        Dim cmm As SqlCommand
        Dim sdr As SqlDataReader
        Dim SwErroreSqlDataReader As Boolean
        Dim IAsyncResult As IAsyncResult

        ' leggo il totale dei record e li memorizzo
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' salvo in modo strutturato le informazioni utili
            '   salvo i dati propri del form
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' Built with the timeout just stored. Its StringaConnessioneAsincrona method supplies
            ' the connection string for the count command, from the stored server and database
            ' names.
            Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ' The parameter is ByRef, but only the reference is copied. The field points at the
            ' caller's own bar, so every change this form makes to it is visible to the caller.
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            '   creo la connessione al database
            cnn = New SqlConnection(sp.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                ' An open failure sets SwErrore and SwErroreSqlDataReader and keeps the message in
                ' ErrMsg. The count block is skipped, and flow continues to the return decision below.
                cnn.Open()
            Catch excp As Exception
                SwErrore = True
                SwErroreSqlDataReader = True
                ErrMsg = excp.Message
            End Try
            If Not SwErrore Then
                '   creo il comando asincrono
                cmm = New SqlCommand(StringaCountSQL_internal, cnn)
                Try
                    ' Starts the count query without blocking. This command keeps SqlCommand's
                    ' default timeout, unlike the data query in
                    ' CaricaTabellaEsportazioneAsincrona, whose CommandTimeout is set to zero.
                    IAsyncResult = cmm.BeginExecuteReader   'l'avvio asincrono
                Catch excp As Exception
                    SwErrore = True
                    ' A failure to start the command is reported through ErrMsg, like an open
                    ' failure.
                    SwErroreSqlDataReader = True
                    ErrMsg = excp.Message
                End Try
                If Not SwErrore Then
                    'cicla mentre il comando count impegna il server
                    Application.DoEvents()
                    ' Spins without sleeping and pumps messages on each pass, so the window stays
                    ' responsive. The caller is held in this function until the count query
                    ' completes.
                    While Not IAsyncResult.IsCompleted
                        Application.DoEvents()
                    End While
                    ' comando asincrono terminato 
                    ' organizzo il datareader
                    Try
                        ' Surfaces any server-side error of the count query. The error text lands
                        ' in ErrMsg and becomes the message box shown after the form-show decision
                        ' below.
                        sdr = cmm.EndExecuteReader(IAsyncResult)
                    Catch excp As Exception
                        SwErroreSqlDataReader = True
                        ErrMsg = excp.Message
                    End Try

                    If Not SwErroreSqlDataReader Then

                        With sdr
                            ' An empty result sets Maximum to 0. The read loop then never passes
                            ' its IndiceGenerico <= Maximum test, so during loading neither the
                            ' bar value nor the elapsed time in the title changes row by row.
                            If .HasRows = True Then
                                .Read()
                                ' GetInt32 performs no type conversion, so the count query's first
                                ' column must be a SQL int. This read is not inside any Try.
                                NumeroRecord = .GetInt32(0)
                                ' Example: a count of 1250 sets Maximum to 1250.
                                ' ProgressBarMaximumSalvato keeps the same 1250 so that
                                ' CaricaTabellaEsportazioneAsincrona can write it back later.
                                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato = NumeroRecord
                            Else
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0

                            End If
                            ' The reader is closed before the connection, because a connection
                            ' with an open reader cannot be used for other commands.
                            .Close()
                        End With
                    End If
                End If
                ' Reached also when EndExecuteReader failed, so the connection is closed on that
                ' path too. After an open failure the enclosing If skips this, since the
                ' connection never opened.
                cnn.Close()

            End If
        Else
            ' The in-progress flag is set only by CaricaTabellaEsportazioneAsincrona. This branch
            ' is therefore taken when ShowNoDialogConDati is called again on a form that is still
            ' filling its grid.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

        If Not SwErroreSqlDataReader Then
            ' Show raises Load on first display; GlobalizzaControlli keeps the title set here.
            Text = TitoloFinestra_internal & " (... " & My.Resources.lettura_dei_dati_in_corso & ")"
            ' Modeless show: control returns at once, with True, to the caller. The grid stays
            ' empty until CaricaTabellaEsportazioneAsincrona runs, and the reading-in-progress
            ' caption stays until that method replaces it.
            MyBase.Show()
            Return True
        Else
            ' Shows the message of the last failure recorded above. The form is not shown in this
            ' case, and the stored settings keep the values written at the start of this call.
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs the base load, tags the form with the export-list kind of TipoMDIChild and sizes it
    ''' through CalcolaDimensioniInizialiFinestra. It then leaves the grid visible and empty, ready
    ''' for AggiungiTestataTabellaEsportazione.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        Tag = TipoMDIChild.ELENCO_ESPORTA_ORGANIZZAZIONE
        CalcolaDimensioniInizialiFinestra()
        GrigliaDatiVB.Visible = True
        ' User column reordering is off, so the on-screen order stays the order in which
        ' AggiungiTestataTabellaEsportazione adds the columns.
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' SwRichiestaChiusuraForm is the only signal this sends to the load. The waiting loop, the
    ''' read loop and AggiungiRigaTabellaEsportazione all test it. The load then cancels its own
    ''' command and closes its own connection; this method does not touch them.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        SwRichiestaChiusuraForm = True
        ' The value is reset to 0 before hiding, so the caller's bar is left both empty and hidden
        ' once this form closes.
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False
    End Sub

    '   questa procedura effettivamente carica la tabella con i record richiesti - viene chiamata in modo asincrono dalla macchina a stati
    '   che gestisce il form
    Public Sub CaricaTabellaEsportazioneAsincrona()
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Measures time from the start of the data query until this method ends. It covers both
        ' the server wait and the row loading, and its minutes and seconds feed every title
        ' update.
        Dim SWervizioStoredProcedure As New Stopwatch
        Dim ElapsedTimeToString As String = ""

        Dim SwErrore As Boolean
        Dim SwErroreReader As Boolean
        Dim cnn As SqlConnection
        Dim cmm As SqlCommand
        Dim sdr As SqlDataReader
        Dim IAsyncResult As IAsyncResult
        Dim ErrMsg As String
        ' Counts rows handed to AggiungiRigaTabellaEsportazione. It drives the 30-row DoEvents
        ' cadence, the progress bar value and the final item count in the title.
        Dim IndiceGenerico As Long
        ' Reader column index, stepped by one after each read. It runs from 0 to 86 for one full
        ' row.
        Dim ColonnaCorrente As Integer


        ' Guard against a second load on the same form. A call arriving during one of the DoEvents
        ' below would otherwise clear and refill the grid while the running reader is still adding
        ' rows.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' non sto riempiendo la griglia

            ' imposto lo stato del flag che segnala il recupero dati in corso da parte del form
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            GrigliaDatiVB.Rows.Clear()

            ' ********************************************************************
            '   eseguo la pulitura della finestra e l'inserimento dei titoli delle colonne 
            AggiungiTestataTabellaEsportazione()

            ' - - - - - - - - - - - - - refresh dell'interfaccia per impostare le colonne
            IndiceGenerico = 0
            ' IndiceGenerico was just set to 0, so this test passes and DoEvents runs once,
            ' letting the new headers paint before the connection opens.
            If (IndiceGenerico Mod 30) = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            ' ********************************************************************
            '   "riempio" la griglia con una query asincrona
            '   creo la connessione al database
            cnn = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' Open is synchronous; only the query below runs asynchronously. On failure the title
            ' loses the reading-in-progress suffix, and the in-progress flag is still reset at the
            ' end of the guarded block.
            Try
                cnn.Open()
            Catch excp As Exception
                SwErrore = True
                ErrMsg = excp.Message
                Text = TitoloFinestra_internal
                MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                '   creo il comando asincrono
                cmm = New SqlCommand(StringaQuerySQL_internal, cnn)
                ' Zero means no command timeout. The waiting loop below therefore lasts until the
                ' query ends or the form is closed, however long the export takes.
                cmm.CommandTimeout = 0
                Try
                    IAsyncResult = cmm.BeginExecuteReader   'l'avvio asincrono
                Catch excp As Exception
                    SwErrore = True
                    ' Closed here because the later cnn.Close calls are inside the branch that
                    ' this failure skips.
                    cnn.Close()
                    Text = TitoloFinestra_internal
                    MsgBox(excp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not SwErrore Then
                    ' finestra impegnata in operazioni ... 
                    Application.DoEvents()
                    ' cambio il titolo della finestra per informare l'utente dello stato di recupero dei dati
                    Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso
                    ' avvio la misurazione del tempo di attesa da visualizzare
                    SWervizioStoredProcedure.Start()
                    ' Elapsed milliseconds at the last title change. With a 10 ms sleep per pass,
                    ' the first change comes once 500 ms have elapsed, at about 503 ms. The next
                    ' comes at or after 1003 ms, about every half second after the previous
                    ' change.
                    Dim UltimoAggiornamentoTitolo As Long = 0
                    ' gestisco una condizione che puo' verificarsi causa crash del server (vedi p.es. un'istruzione dimenticata in VB)
                    ' ... mentre la stored precedure lavora ...
                    While Not IAsyncResult.IsCompleted And Not SwRichiestaChiusuraForm
                        ' The title changes every 500 ms and DoEvents runs on every iteration. A
                        ' close request can only be seen after a DoEvents, because EseguiClosing
                        ' runs on this same thread.
                        If SWervizioStoredProcedure.ElapsedMilliseconds - UltimoAggiornamentoTitolo >= 500 Then
                            UltimoAggiornamentoTitolo = SWervizioStoredProcedure.ElapsedMilliseconds
                            ' Elapsed.Minutes is only the minutes component, 0 to 59, and Right
                            ' with a 00 prefix pads it to two digits. So 3 min 7 s shows 03:07,
                            ' and 1 h 5 min 12 s shows 05:12 because hours are not displayed.
                            ElapsedTimeToString = Strings.Right("00" & CStr(SWervizioStoredProcedure.Elapsed.Minutes), 2)
                            ElapsedTimeToString = ElapsedTimeToString & ":" & Strings.Right("00" & CStr(SWervizioStoredProcedure.Elapsed.Seconds), 2)
                            ' ... informo l'utente sullo stato di avanzamento (e sul buon funzionamento ...)
                            Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso & " (" & ElapsedTimeToString & ")"
                        End If
                        System.Windows.Forms.Application.DoEvents()
                        ' The sleep keeps the loop from spinning the CPU while the server works.
                        ' It also sets how often the close flag is rechecked: roughly every 10 ms
                        ' plus the time spent in DoEvents.
                        System.Threading.Thread.Sleep(10)
                    End While
                    '   se la chiusura non è stata richiesta
                    If Not SwRichiestaChiusuraForm Then
                        ' comando asincrono terminato 
                        ' organizzo il datareader
                        Try
                            ' Completes the query. A server error raised by the statement surfaces
                            ' here and is shown by the Else branch after the reader block.
                            sdr = cmm.EndExecuteReader(IAsyncResult)
                        Catch excp As Exception
                            SwErrore = True
                            SwErroreReader = True
                            ErrMsg = excp.Message
                        End Try
                        ' SwErroreReader covers only a failure of EndExecuteReader. Exceptions
                        ' thrown while reading rows are caught by the Try around the loop and do
                        ' not set it.
                        If Not SwErroreReader Then
                            With sdr
                                ' No rows: nothing is added to the grid, IndiceGenerico stays 0,
                                ' and the final title reports 0 items.
                                If .HasRows = True Then
                                    IndiceGenerico = 0
                                    ProgressBarCaricamentoDati.Visible = True
                                    ' Value is set before Maximum is restored. 0 is valid for any
                                    ' Maximum, including the 0 left by an empty count.
                                    ProgressBarCaricamentoDati.Value = IndiceGenerico
                                    Try
                                        ' After a close request, the loop stops at the next Read
                                        ' and the command is cancelled below.
                                        While Not SwRichiestaChiusuraForm AndAlso .Read
                                            ' riempio la griglia con i record restituiti dall'sdr
                                            If Not SwRichiestaChiusuraForm Then
                                                ' ricicla solo se non è "stato strattonato" da una richiesta di chiusura pendente
                                                ' effettuo il refresh dell'interfaccia
                                                If (IndiceGenerico Mod 30) = 0 Then
                                                    ' Pumps messages on rows 0, 30, 60 and so on. A
                                                    ' close click or a repaint is therefore handled at
                                                    ' least once every 30 rows. The cost-centre lookups
                                                    ' made between pumps still run on the UI thread and
                                                    ' hold it while they wait.
                                                    System.Windows.Forms.Application.DoEvents()
                                                End If
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' ricicla solo se non è "stato strattonato" da una richiesta di chiusura pendente
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If
                                                ' aggiungo un record etc
                                                ColonnaCorrente = 0
                                                ' The order of the data query's columns is fixed by
                                                ' these reads: 0 SIDOrganizzazione, 1 organisation
                                                ' description, 2 SIDArea, and so on up to 86 Note.
                                                ' Adding or moving a query column means shifting
                                                ' every later read. A type mismatch or a NULL throws
                                                ' and ends the loop through the outer Catch.
                                                SIDOrganizzazione = .GetGuid(0)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Trim removes leading and trailing spaces. For
                                                ' example, a char(10) value holding ABC followed by
                                                ' seven blanks becomes ABC.
                                                DescrizioneOrganizzazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDArea = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneArea = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneSito = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneBuilding = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizionePiano = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneRoom = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Index 8, SIDPostazione, is read as a GUID. It is
                                                ' used only by the marker rule for the location
                                                ' cells, never displayed.
                                                SIDPostazione = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizionePostazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                Telefono = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                Telefono2 = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                TelefonoMobile = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                TelefonoFax = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                TelefonoAbitazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                TelefonoAbitazione2 = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                EMail = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' UtenteDominioAssociato, index 17, is the only
                                                ' column read under its own Try. A NULL or a wrong
                                                ' type gives an empty string instead of ending the
                                                ' load. The explicit reset also stops the previous
                                                ' row's value from being carried into this row.
                                                Try
                                                    UtenteDominioAssociato = Trim(.GetString(ColonnaCorrente))
                                                Catch excp As Exception
                                                    UtenteDominioAssociato = ""
                                                End Try
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Indices 18 to 20 are the workstation cost-centre
                                                ' keys, resolved to names later by the lookup
                                                ' functions that AggiungiRigaTabellaEsportazione
                                                ' calls.
                                                SIDCentroCostoPostazione = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDCentroSubCostoPostazione = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDCentroSubSubCostoPostazione = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneFlag1Postazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NoteFlag1Postazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneFlag2Postazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NoteFlag2Postazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneFlag3Postazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NoteFlag3Postazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NotePostazione = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' From index 28: type, producer, model, part number
                                                ' and model notes of the hardware item, all trimmed
                                                ' strings.
                                                DescrizioneTipoHardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneProduttore = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneModello = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                PartNumber = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NoteModello = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Indices 33 to 35 are the hardware's own
                                                ' cost-centre keys, distinct from the workstation
                                                ' keys at 18 to 20.
                                                SIDCentroCosto = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDCentroSubCosto = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDCentroSubSubCosto = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' The descriptions at 36 to 40 pair with the keys at
                                                ' 42 to 46, and the type description at 28 pairs
                                                ' with its key at 41.
                                                ' AggiungiRigaTabellaEsportazione shows each
                                                ' description only when its paired key differs from
                                                ' GUID_SISTEMA, so the pairs must stay aligned.
                                                DescrizioneContratto = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizionePriorità = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneCopertura = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneFornitore = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneGruppoSupporto = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDTipoHardware = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDContratto = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDPriorità = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDCopertura = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDFornitore = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SIDGruppoSupporto = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NumeroBolla = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' DataBolla and DataDecorrenzaGaranzia, indices 48
                                                ' and 49, use GetDateTime, which throws on NULL. The
                                                ' query must therefore supply a date here;
                                                ' AggiungiRigaTabellaEsportazione leaves the cell
                                                ' empty when the value equals DATA_DUMMY.
                                                DataBolla = .GetDateTime(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DataDecorrenzaGaranzia = .GetDateTime(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' GetByte needs a tinyint column, giving values from
                                                ' 0 to 255.
                                                DurataGaranziaMesi = .GetByte(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneHardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Indices 52 and 53 need bit columns. They reach the
                                                ' grid as 1 or 0.
                                                AttivaAssistenzaHardware = .GetBoolean(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                AttivaAggiornamentoAutomatico = .GetBoolean(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NomeNetBIOS = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                LoginUtente = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NomeUtente = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DominioWorkgroup = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NomeSistemaOperativo = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                VersioneSistemaOperativo = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ServicePackSistemaOperativo = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                LinguaSistemaOperativo = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' GetInt64 requires a bigint column for RAM.
                                                RAM = .GetInt64(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                TipoCPU = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Indices 64 to 67 are read with GetInt16, so each
                                                ' must be a smallint column. The speed at 67 is
                                                ' widened into the Integer field.
                                                NumeroCPU = .GetInt16(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NumeroCore = .GetInt16(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NumeroVCPU = .GetInt16(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                VelocitàCPU = .GetInt16(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                IndirizzoMAC = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                IndirizzoIPv4 = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                IndirizzoIPv6 = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Matricola (71) is read before SerialNumber (72),
                                                ' while the grid shows the serial number first.
                                                ' Cells are placed by column Index, so the two
                                                ' orders are independent.
                                                Matricola = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                SerialNumber = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Index 73 must be a uniqueidentifier. GUID_NULLO
                                                ' here later means an empty UUID cell.
                                                UUID = .GetGuid(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                VersioneBIOS = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Index 75 is the BIOS date, subject to the same
                                                ' DATA_DUMMY test as the document dates.
                                                DataBIOS = .GetDateTime(ColonnaCorrente)
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                PasswordBIOS = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                IMEI = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                PUK = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                MSISDN = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneFlag1Hardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NoteFlag1Hardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneFlag2Hardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NoteFlag2Hardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                DescrizioneFlag3Hardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                NoteFlag3Hardware = Trim(.GetString(ColonnaCorrente))
                                                ColonnaCorrente = ColonnaCorrente + 1
                                                ' Index 86 is the last column the loop reads. Any
                                                ' further query columns are ignored.
                                                Note = Trim(.GetString(ColonnaCorrente))

                                                ' Consumes the record fields just filled. Before
                                                ' returning it may run up to six synchronous lookup
                                                ' queries for the cost-centre cells.
                                                AggiungiRigaTabellaEsportazione()
                                                ' Counts rows handed to
                                                ' AggiungiRigaTabellaEsportazione. It becomes the
                                                ' bar value and, at the end, the number in the
                                                ' title.
                                                IndiceGenerico = IndiceGenerico + 1
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' ricicla solo se non è "stato strattonato" da una richiesta di chiusura pendente
                                                    If IndiceGenerico <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = IndiceGenerico
                                                        ' The title time here is updated on every counted
                                                        ' row, without the 500 ms throttle used while
                                                        ' waiting for the server.
                                                        ElapsedTimeToString = Strings.Right("00" & CStr(SWervizioStoredProcedure.Elapsed.Minutes), 2)
                                                        ElapsedTimeToString = ElapsedTimeToString & ":" & Strings.Right("00" & CStr(SWervizioStoredProcedure.Elapsed.Seconds), 2)
                                                        Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso & " (" & ElapsedTimeToString & ")"
                                                    End If
                                                End If
                                            End If
                                        End While
                                    Catch excp As Exception
                                        ' Any exception from the Get calls, from
                                        ' AggiungiRigaTabellaEsportazione or from a cost-centre
                                        ' lookup ends the reading here. Rows already added stay in
                                        ' the grid, and execution continues to the reader's Close.
                                        MsgBox(excp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If
                                ' Cancel comes before Close because SqlDataReader.Close otherwise
                                ' reads through all remaining rows. For a large export that would
                                ' hold the UI after the user asked to close.
                                If SwRichiestaChiusuraForm Then cmm.Cancel()
                                .Close()
                            End With
                        Else
                            ' The error came from EndExecuteReader. The grid holds only its
                            ' headers, and the title later reports 0 items.
                            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        cnn.Close()
                        ' Shown while AutoResizeColumns measures every row, which can take
                        ' noticeable time with many rows. The DoEvents that follows lets this
                        ' title paint first.
                        Text = TitoloFinestra_internal & " (...... " & My.Resources.Impostazione_colonne & ")"
                        ' refresh al fine di non tenere banco troppo a lungo quando visualizzo l'elenco / salvataggio modifiche 
                        System.Windows.Forms.Application.DoEvents()
                        ' controllo di sicurezza per prevenire il caso della chiusura del form con la finestra in stato di "not responding"
                        If Not SwRichiestaChiusuraForm Then
                            ' effetto l'adattamento delle colonne al loro contenuto
                            GrigliaDatiVB.AutoResizeColumns()
                            ' Hides the caller's bar once loading has ended normally. On a close
                            ' request, EseguiClosing has already hidden it.
                            ProgressBarCaricamentoDati.Visible = False
                            ' Final title: the stored title plus the row count in parentheses. For
                            ' example, 1250 rows gives the title followed by 1250 and the
                            ' lower-cased Elementi text.
                            Text = TitoloFinestra_internal & " (" & CStr(IndiceGenerico) & " " & My.Resources.Elementi.ToLower & ")"
                            ' Shown unless EndExecuteReader failed.
                            If Not SwErroreReader Then MsgBox(My.Resources.Il_processo_di_esportazione_dei_dati_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
                        End If

                    Else
                        ' The form was closed while the query was still running. Cancel asks the
                        ' server to stop the command and the connection is then closed;
                        ' EndExecuteReader is not called on this path.
                        cmm.Cancel()
                        cnn.Close()
                    End If
                End If
            End If
            '   annullo operazioni non terminate
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
            ' The in-progress flag reset just before this is reached from every branch inside the
            ' guard, so a later load on this form can start. The stopwatch is stopped last.
            SWervizioStoredProcedure.Stop()
        Else
            ' A second load request on a busy form only shows this message; the running load
            ' continues unaffected.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ' *******************************
    Private Sub AggiungiTestataTabellaEsportazione()

        ' Both collections are cleared because the column objects are fields reused on every call.
        ' A DataGridViewColumn that already belongs to a grid cannot be added again, so a second
        ' load would throw without Columns.Clear.
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()

        ' imposto la colonna descrizione Organizzazione
        ColonnaDescrizioneOrganizzazione.ValueType = GetType(String)
        ' FontStyle.Regular is 0, so the Or leaves the grid's style unchanged; for example, a Bold
        ' grid font (1) stays Bold. Each column gets its own new Font with the grid's family, size
        ' and style.
        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' An empty Format means each value is displayed through its default string conversion.
        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOrganizzazione.HeaderText = My.Resources.Organizzazione
        ' Name is a fixed identifier, independent of the localized HeaderText. It is what a lookup
        ' by column name in Columns matches.
        ColonnaDescrizioneOrganizzazione.Name = "DescrizioneOrganizzazione"
        ColonnaDescrizioneOrganizzazione.Visible = True
        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort mode lets a header click sort the rows already loaded.
        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

        ' imposto la colonna Area
        ColonnaDescrizioneArea.ValueType = GetType(String)
        ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
        ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneArea.HeaderText = My.Resources.Area
        ColonnaDescrizioneArea.Name = "DescrizioneArea"
        ColonnaDescrizioneArea.Visible = True
        ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)

        ' imposto la colonna DescrizioneSito
        ColonnaDescrizioneSito.ValueType = GetType(String)
        ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
        ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneSito.HeaderText = My.Resources.Sito
        ColonnaDescrizioneSito.Name = "DescrizioneSito"
        ColonnaDescrizioneSito.Visible = True
        ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)

        ' imposto la colonna DescrizioneBuilding
        ColonnaDescrizioneBuilding.ValueType = GetType(String)
        ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
        ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneBuilding.HeaderText = My.Resources.Building
        ColonnaDescrizioneBuilding.Name = "DescrizioneBuilding"
        ColonnaDescrizioneBuilding.Visible = True
        ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)

        ' imposto la colonna DescrizionePiano
        ColonnaDescrizionePiano.ValueType = GetType(String)
        ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
        ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePiano.HeaderText = My.Resources.Piano
        ColonnaDescrizionePiano.Name = "DescrizionePiano"
        ColonnaDescrizionePiano.Visible = True
        ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)

        ' imposto la colonna Descrizione Room
        ColonnaDescrizioneRoom.ValueType = GetType(String)
        ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
        ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneRoom.HeaderText = My.Resources.Room
        ColonnaDescrizioneRoom.Name = "DescrizioneRoom"
        ColonnaDescrizioneRoom.Visible = True
        ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)

        ' imposto la colonna Descrizione Postazione
        ColonnaDescrizionePostazione.ValueType = GetType(String)
        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePostazione.HeaderText = My.Resources.Postazione
        ColonnaDescrizionePostazione.Name = "DescrizionePostazione"
        ColonnaDescrizionePostazione.Visible = True
        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)

        ' imposto la colonna Postazione Telefono
        ColonnaPostazioneTelefono.ValueType = GetType(String)
        ColonnaPostazioneTelefono.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneTelefono.DefaultCellStyle.Format = ""
        ColonnaPostazioneTelefono.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneTelefono.HeaderText = My.Resources.Telefono
        ColonnaPostazioneTelefono.Name = "PostazioneTelefono"
        ColonnaPostazioneTelefono.Visible = True
        ColonnaPostazioneTelefono.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneTelefono.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefono)

        ' imposto la colonna Postazione Telefono 2
        ColonnaPostazioneTelefono2.ValueType = GetType(String)
        ColonnaPostazioneTelefono2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneTelefono2.DefaultCellStyle.Format = ""
        ColonnaPostazioneTelefono2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The header is built from the Telefono resource plus a literal (2), so both telephone
        ' columns share one translated word.
        ColonnaPostazioneTelefono2.HeaderText = My.Resources.Telefono & " (2)"
        ColonnaPostazioneTelefono2.Name = "PostazioneTelefono2"
        ColonnaPostazioneTelefono2.Visible = True
        ColonnaPostazioneTelefono2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneTelefono2.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefono2)

        ' imposto la colonna Postazione Telefonomobile
        ColonnaPostazioneTelefonoMobile.ValueType = GetType(String)
        ColonnaPostazioneTelefonoMobile.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneTelefonoMobile.DefaultCellStyle.Format = ""
        ColonnaPostazioneTelefonoMobile.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneTelefonoMobile.HeaderText = My.Resources.Telefono_mobile
        ColonnaPostazioneTelefonoMobile.Name = "PostazioneTelefonomobile"
        ColonnaPostazioneTelefonoMobile.Visible = True
        ColonnaPostazioneTelefonoMobile.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneTelefonoMobile.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoMobile)

        ' imposto la colonna Postazione Telefonofax
        ColonnaPostazioneTelefonoFax.ValueType = GetType(String)
        ColonnaPostazioneTelefonoFax.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneTelefonoFax.DefaultCellStyle.Format = ""
        ColonnaPostazioneTelefonoFax.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneTelefonoFax.HeaderText = My.Resources.Fax
        ColonnaPostazioneTelefonoFax.Name = "PostazioneTelefonofax"
        ColonnaPostazioneTelefonoFax.Visible = True
        ColonnaPostazioneTelefonoFax.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneTelefonoFax.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoFax)

        ' imposto la colonna Postazione TelefonoAbitazione
        ColonnaPostazioneTelefonoAbitazione.ValueType = GetType(String)
        ColonnaPostazioneTelefonoAbitazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneTelefonoAbitazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneTelefonoAbitazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneTelefonoAbitazione.HeaderText = My.Resources.Telefono_abitazione
        ColonnaPostazioneTelefonoAbitazione.Name = "PostazioneTelefonoAbitazione"
        ColonnaPostazioneTelefonoAbitazione.Visible = True
        ColonnaPostazioneTelefonoAbitazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneTelefonoAbitazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoAbitazione)

        ' imposto la colonna Postazione Telefonoabitazione 2
        ColonnaPostazioneTelefonoAbitazione2.ValueType = GetType(String)
        ColonnaPostazioneTelefonoAbitazione2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneTelefonoAbitazione2.DefaultCellStyle.Format = ""
        ColonnaPostazioneTelefonoAbitazione2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Same pattern as the second telephone: the home-telephone resource plus a literal (2).
        ColonnaPostazioneTelefonoAbitazione2.HeaderText = My.Resources.Telefono_abitazione & " (2)"
        ColonnaPostazioneTelefonoAbitazione2.Name = "PostazioneTelefonoAbitazione2"
        ColonnaPostazioneTelefonoAbitazione2.Visible = True
        ColonnaPostazioneTelefonoAbitazione2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneTelefonoAbitazione2.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoAbitazione2)

        ' imposto la colonna Postazione EMail
        ColonnaPostazioneEMail.ValueType = GetType(String)
        ColonnaPostazioneEMail.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneEMail.DefaultCellStyle.Format = ""
        ColonnaPostazioneEMail.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneEMail.HeaderText = My.Resources.eMail
        ColonnaPostazioneEMail.Name = "PostazioneEMail"
        ColonnaPostazioneEMail.Visible = True
        ColonnaPostazioneEMail.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneEMail.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneEMail)

        ' imposto la colonna Postazione Utente Dominio associato
        ColonnaPostazioneUtenteDominioAssociato.ValueType = GetType(String)
        ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Format = ""
        ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneUtenteDominioAssociato.HeaderText = My.Resources.Utente_associato
        ColonnaPostazioneUtenteDominioAssociato.Name = "UtenteDominioAssociato"
        ColonnaPostazioneUtenteDominioAssociato.Visible = True
        ColonnaPostazioneUtenteDominioAssociato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneUtenteDominioAssociato.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneUtenteDominioAssociato)

        ' imposto la colonna DescrizioneCentroCosto
        ColonnaPostazioneDescrizioneCentroCosto.ValueType = GetType(String)
        ColonnaPostazioneDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneDescrizioneCentroCosto.DefaultCellStyle.Format = ""
        ColonnaPostazioneDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The workstation cost-centre headers come from their own resources. They are separate
        ' from the hardware cost-centre headers added later with Centro_costo, Sub_costo and
        ' Sub_sub_costo.
        ColonnaPostazioneDescrizioneCentroCosto.HeaderText = My.Resources.Centro_costo_postazione
        ColonnaPostazioneDescrizioneCentroCosto.Name = "DescrizioneCentroCostoPostazione"
        ColonnaPostazioneDescrizioneCentroCosto.Visible = True
        ColonnaPostazioneDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneDescrizioneCentroCosto)

        ' imposto la colonna DescrizioneCentroSubCosto
        ColonnaPostazioneDescrizioneCentroSubCosto.ValueType = GetType(String)
        ColonnaPostazioneDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
        ColonnaPostazioneDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneDescrizioneCentroSubCosto.HeaderText = My.Resources.Sub_costo_postazione
        ColonnaPostazioneDescrizioneCentroSubCosto.Name = "DescrizioneCentroSubCostoPostazione"
        ColonnaPostazioneDescrizioneCentroSubCosto.Visible = True
        ColonnaPostazioneDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneDescrizioneCentroSubCosto)

        ' imposto la colonna DescrizioneCentroSubSubCosto
        ColonnaPostazioneDescrizioneCentroSubSubCosto.ValueType = GetType(String)
        ColonnaPostazioneDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
        ColonnaPostazioneDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneDescrizioneCentroSubSubCosto.HeaderText = My.Resources.Sub_sub_costo_postazione
        ColonnaPostazioneDescrizioneCentroSubSubCosto.Name = "DescrizioneCentroSubSubCostoPostazione"
        ColonnaPostazioneDescrizioneCentroSubSubCosto.Visible = True
        ColonnaPostazioneDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneDescrizioneCentroSubSubCosto)

        ' ###################################################################################################


        ' imposto la colonna ColonnaPostazioneDescrizioneFlag1Postazione
        ColonnaPostazioneDescrizioneFlag1Postazione.ValueType = GetType(String)
        ColonnaPostazioneDescrizioneFlag1Postazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneDescrizioneFlag1Postazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneDescrizioneFlag1Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Flag headers join a flag resource with the owner in parentheses. The same Flag1, Flag2
        ' and Flag3 resources are reused later with Oggetto_hardware for the hardware flags.
        ColonnaPostazioneDescrizioneFlag1Postazione.HeaderText = My.Resources.Flag1 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazioneDescrizioneFlag1Postazione.Name = "DescrizioneFlag1Postazione"
        ColonnaPostazioneDescrizioneFlag1Postazione.Visible = True
        ColonnaPostazioneDescrizioneFlag1Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneDescrizioneFlag1Postazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneDescrizioneFlag1Postazione)

        ' imposto la colonna NoteFlag1Postazione
        ColonnaPostazioneNoteFlag1Postazione.ValueType = GetType(String)
        ColonnaPostazioneNoteFlag1Postazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneNoteFlag1Postazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneNoteFlag1Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneNoteFlag1Postazione.HeaderText = My.Resources.Note_flag1 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazioneNoteFlag1Postazione.Name = "NoteFlag1Postazione"
        ColonnaPostazioneNoteFlag1Postazione.Visible = True
        ColonnaPostazioneNoteFlag1Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneNoteFlag1Postazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneNoteFlag1Postazione)

        ' imposto la colonna ColonnaPostazioneDescrizioneFlag2Postazione
        ColonnaPostazioneDescrizioneFlag2Postazione.ValueType = GetType(String)
        ColonnaPostazioneDescrizioneFlag2Postazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneDescrizioneFlag2Postazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneDescrizioneFlag2Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneDescrizioneFlag2Postazione.HeaderText = My.Resources.Flag2 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazioneDescrizioneFlag2Postazione.Name = "DescrizioneFlag2Postazione"
        ColonnaPostazioneDescrizioneFlag2Postazione.Visible = True
        ColonnaPostazioneDescrizioneFlag2Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneDescrizioneFlag2Postazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneDescrizioneFlag2Postazione)

        ' imposto la colonna NoteFlag2Postazione
        ColonnaPostazioneNoteFlag2Postazione.ValueType = GetType(String)
        ColonnaPostazioneNoteFlag2Postazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneNoteFlag2Postazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneNoteFlag2Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneNoteFlag2Postazione.HeaderText = My.Resources.Note_flag2 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazioneNoteFlag2Postazione.Name = "NoteFlag2Postazione"
        ColonnaPostazioneNoteFlag2Postazione.Visible = True
        ColonnaPostazioneNoteFlag2Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneNoteFlag2Postazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneNoteFlag2Postazione)

        ' imposto la colonna ColonnaPostazioneDescrizioneFlag3Postazione
        ColonnaPostazioneDescrizioneFlag3Postazione.ValueType = GetType(String)
        ColonnaPostazioneDescrizioneFlag3Postazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneDescrizioneFlag3Postazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneDescrizioneFlag3Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneDescrizioneFlag3Postazione.HeaderText = My.Resources.Flag3 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazioneDescrizioneFlag3Postazione.Name = "DescrizioneFlag3Postazione"
        ColonnaPostazioneDescrizioneFlag3Postazione.Visible = True
        ColonnaPostazioneDescrizioneFlag3Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneDescrizioneFlag3Postazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneDescrizioneFlag3Postazione)

        ' imposto la colonna NoteFlag3Postazione
        ColonnaPostazioneNoteFlag3Postazione.ValueType = GetType(String)
        ColonnaPostazioneNoteFlag3Postazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneNoteFlag3Postazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneNoteFlag3Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneNoteFlag3Postazione.HeaderText = My.Resources.Note_flag3 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazioneNoteFlag3Postazione.Name = "NoteFlag3Postazione"
        ColonnaPostazioneNoteFlag3Postazione.Visible = True
        ColonnaPostazioneNoteFlag3Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneNoteFlag3Postazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneNoteFlag3Postazione)

        ' imposto la colonna Note della tabella Postazioni
        ColonnaPostazioneNotePostazione.ValueType = GetType(String)
        ColonnaPostazioneNotePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneNotePostazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneNotePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneNotePostazione.HeaderText = My.Resources.Note_postazione
        ColonnaPostazioneNotePostazione.Name = "NotePostazione"
        ColonnaPostazioneNotePostazione.Visible = True
        ColonnaPostazioneNotePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneNotePostazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneNotePostazione)

        '##################################################################
        '##################################################################
        '##################################################################


        ' imposto la colonna Descrizione tipo di oggetto hardware
        ColonnaDescrizioneTipoHardware.ValueType = GetType(String)
        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Cells of this column and the next two are left empty when SIDTipoHardware equals
        ' GUID_SISTEMA.
        ColonnaDescrizioneTipoHardware.HeaderText = My.Resources.Tipo
        ColonnaDescrizioneTipoHardware.Name = "DescrizioneTipoHardware"
        ColonnaDescrizioneTipoHardware.Visible = True
        ColonnaDescrizioneTipoHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneTipoHardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)

        ' imposto la colonna Descrizione Produttore
        ColonnaDescrizioneProduttore.ValueType = GetType(String)
        ColonnaDescrizioneProduttore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneProduttore.DefaultCellStyle.Format = ""
        ColonnaDescrizioneProduttore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneProduttore.HeaderText = My.Resources.Produttore
        ColonnaDescrizioneProduttore.Name = "DescrizioneProduttore"
        ColonnaDescrizioneProduttore.Visible = True
        ColonnaDescrizioneProduttore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneProduttore.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttore)

        ' imposto la colonna Descrizione modello
        ColonnaDescrizioneModello.ValueType = GetType(String)
        ColonnaDescrizioneModello.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneModello.DefaultCellStyle.Format = ""
        ColonnaDescrizioneModello.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneModello.HeaderText = My.Resources.Modello
        ColonnaDescrizioneModello.Name = "DescrizioneModello"
        ColonnaDescrizioneModello.Visible = True
        ColonnaDescrizioneModello.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneModello.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModello)

        ' imposto la colonna PartNumber
        ColonnaPartNumber.ValueType = GetType(String)
        ColonnaPartNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPartNumber.DefaultCellStyle.Format = ""
        ColonnaPartNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Part number and model notes are filled for every row, without any key test.
        ColonnaPartNumber.HeaderText = My.Resources.Part_number
        ColonnaPartNumber.Name = "PartNumber"
        ColonnaPartNumber.Visible = True
        ColonnaPartNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPartNumber.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPartNumber)

        ' imposto la colonna NoteModello
        ColonnaNoteModello.ValueType = GetType(String)
        ColonnaNoteModello.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNoteModello.DefaultCellStyle.Format = ""
        ColonnaNoteModello.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNoteModello.HeaderText = My.Resources.Note_modello
        ColonnaNoteModello.Name = "NoteModello"
        ColonnaNoteModello.Visible = True
        ColonnaNoteModello.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNoteModello.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNoteModello)

        '##################################################################
        '##################################################################
        '##################################################################

        ' imposto la colonna Descrizione CentroCosto
        ColonnaDescrizioneCentroCosto.ValueType = GetType(String)
        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The hardware cost-centre headers use Centro_costo, Sub_costo and Sub_sub_costo, which
        ' separates them in the export from the workstation cost-centre columns added earlier.
        ColonnaDescrizioneCentroCosto.HeaderText = My.Resources.Centro_costo
        ColonnaDescrizioneCentroCosto.Name = "DescrizioneCentroCosto"
        ColonnaDescrizioneCentroCosto.Visible = True
        ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)

        ' imposto la colonna DescrizioneCentroSubCosto
        ColonnaDescrizioneCentroSubCosto.ValueType = GetType(String)
        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneCentroSubCosto.HeaderText = My.Resources.Sub_costo
        ColonnaDescrizioneCentroSubCosto.Name = "DescrizioneCentroSubCosto"
        ColonnaDescrizioneCentroSubCosto.Visible = True
        ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)

        ' imposto la colonna DescrizioneCentroSubSubCosto
        ColonnaDescrizioneCentroSubSubCosto.ValueType = GetType(String)
        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneCentroSubSubCosto.HeaderText = My.Resources.Sub_sub_costo
        ColonnaDescrizioneCentroSubSubCosto.Name = "DescrizioneCentroSubSubCosto"
        ColonnaDescrizioneCentroSubSubCosto.Visible = True
        ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)

        '##################################################################
        '##################################################################
        '##################################################################

        ' imposto la colonna Descrizione Contratto
        ColonnaDescrizioneContratto.ValueType = GetType(String)
        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Contract, priority, coverage, supplier and support group each have one column here. In
        ' AggiungiRigaTabellaEsportazione each is gated by its own key.
        ColonnaDescrizioneContratto.HeaderText = My.Resources.Contratto
        ColonnaDescrizioneContratto.Name = "DescrizioneContratto"
        ColonnaDescrizioneContratto.Visible = True
        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

        ' imposto la colonna Descrizione Priorità
        ColonnaDescrizionePriorità.ValueType = GetType(String)
        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePriorità.HeaderText = My.Resources.Priorità
        ColonnaDescrizionePriorità.Name = "DescrizionePriorità"
        ColonnaDescrizionePriorità.Visible = True
        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

        ' imposto la colonna Descrizione Copertura
        ColonnaDescrizioneCopertura.ValueType = GetType(String)
        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneCopertura.HeaderText = My.Resources.Copertura
        ColonnaDescrizioneCopertura.Name = "DescrizioneCopertura"
        ColonnaDescrizioneCopertura.Visible = True
        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

        ' imposto la colonna Descrizione Fornitore
        ColonnaDescrizioneFornitore.ValueType = GetType(String)
        ColonnaDescrizioneFornitore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneFornitore.DefaultCellStyle.Format = ""
        ColonnaDescrizioneFornitore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneFornitore.HeaderText = My.Resources.Fornitore
        ColonnaDescrizioneFornitore.Name = "DescrizioneFornitore"
        ColonnaDescrizioneFornitore.Visible = True
        ColonnaDescrizioneFornitore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneFornitore.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore)

        ' imposto la colonna Descrizione Gruppo di supporto
        ColonnaDescrizioneGruppoSupporto.ValueType = GetType(String)
        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneGruppoSupporto.HeaderText = My.Resources.Gruppo_supporto
        ColonnaDescrizioneGruppoSupporto.Name = "DescrizioneGruppoSupporto"
        ColonnaDescrizioneGruppoSupporto.Visible = True
        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

        '##################################################################
        '##################################################################
        '##################################################################

        ' imposto la colonna NumeroBolla
        ColonnaNumeroBolla.ValueType = GetType(String)
        ColonnaNumeroBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNumeroBolla.DefaultCellStyle.Format = ""
        ColonnaNumeroBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The header text comes from Documento_contabile while the cell receives NumeroBolla
        ' unchanged.
        ColonnaNumeroBolla.HeaderText = My.Resources.Documento_contabile
        ColonnaNumeroBolla.Name = "NumeroBolla"
        ColonnaNumeroBolla.Visible = True
        ColonnaNumeroBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroBolla.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)

        ' imposto la colonna DataBolla
        ColonnaDataBolla.ValueType = GetType(Date)
        ColonnaDataBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Format applies to Date values: day, month and four-digit year. The slash stands for the
        ' current culture's date separator, so the separator shown may differ.
        ColonnaDataBolla.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaDataBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDataBolla.HeaderText = My.Resources.Data_documento
        ColonnaDataBolla.Name = "DataBolla"
        ColonnaDataBolla.Visible = True
        ColonnaDataBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataBolla.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDataBolla)

        ' imposto la colonna DataDecorrenzaGaranzia
        ColonnaDataDecorrenzaGaranzia.ValueType = GetType(String)
        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDataDecorrenzaGaranzia.HeaderText = My.Resources.Decorrenza_garanzia
        ColonnaDataDecorrenzaGaranzia.Name = "DataDecorrenzaGaranzia"
        ColonnaDataDecorrenzaGaranzia.Visible = True
        ColonnaDataDecorrenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataDecorrenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)

        ' imposto la colonna DurataGaranziaMesi
        ColonnaDurataGaranziaMesi.ValueType = GetType(Int32)
        ColonnaDurataGaranziaMesi.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDurataGaranziaMesi.DefaultCellStyle.Format = ""
        ColonnaDurataGaranziaMesi.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDurataGaranziaMesi.HeaderText = My.Resources.Durata_mesi
        ColonnaDurataGaranziaMesi.Name = "DurataGaranziaMesi"
        ColonnaDurataGaranziaMesi.Visible = True
        ColonnaDurataGaranziaMesi.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDurataGaranziaMesi.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)

        ' imposto la colonna ColonnaDescrizioneHardware
        ColonnaDescrizioneHardware.ValueType = GetType(String)
        ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneHardware.HeaderText = My.Resources.Descrizione_hardware
        ColonnaDescrizioneHardware.Name = "DescrizioneHardware"
        ColonnaDescrizioneHardware.Visible = True
        ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)

        ' imposto la colonna AttivaAssistenzaHardware
        ColonnaAttivaAssistenzaHardware.ValueType = GetType(Boolean)
        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Format = ""
        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The Assistenza and Aggiornamento columns receive 1 or 0 from
        ' AggiungiRigaTabellaEsportazione, not True or False.
        ColonnaAttivaAssistenzaHardware.HeaderText = My.Resources.Assistenza
        ColonnaAttivaAssistenzaHardware.Name = "AttivaAssistenzaHardware"
        ColonnaAttivaAssistenzaHardware.Visible = True
        ColonnaAttivaAssistenzaHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaAttivaAssistenzaHardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenzaHardware)

        ' imposto la colonna AttivaAggiornamentoAutomatico
        ColonnaAttivaAggiornamentoAutomatico.ValueType = GetType(Boolean)
        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = ""
        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaAttivaAggiornamentoAutomatico.HeaderText = My.Resources.Aggiornamento
        ColonnaAttivaAggiornamentoAutomatico.Name = "AttivaAggiornamentoAutomatico"
        ColonnaAttivaAggiornamentoAutomatico.Visible = True
        ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaAttivaAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)

        ' imposto la colonna NomeNetBIOS
        ColonnaNomeNetBIOS.ValueType = GetType(String)
        ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeNetBIOS.DefaultCellStyle.Format = ""
        ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeNetBIOS.HeaderText = My.Resources.Nome_NetBIOS
        ' The columns from NomeNetBIOS to LinguaSistemaOperativo each show one trimmed reader
        ' string, with no test applied.
        ColonnaNomeNetBIOS.Name = "NomeNetBIOS"
        ColonnaNomeNetBIOS.Visible = True
        ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)

        ' imposto la colonna LoginUtente
        ColonnaLoginUtente.ValueType = GetType(String)
        ColonnaLoginUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaLoginUtente.DefaultCellStyle.Format = ""
        ColonnaLoginUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaLoginUtente.HeaderText = My.Resources.Login_utente
        ColonnaLoginUtente.Name = "LoginUtente"
        ColonnaLoginUtente.Visible = True
        ColonnaLoginUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaLoginUtente.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)

        ' imposto la colonna Nomeutente
        ColonnaNomeUtente.ValueType = GetType(String)
        ColonnaNomeUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeUtente.DefaultCellStyle.Format = ""
        ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeUtente.HeaderText = My.Resources.Descrizione_utente
        ColonnaNomeUtente.Name = "NomeUtente"
        ColonnaNomeUtente.Visible = True
        ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)

        ' imposto la colonna DominioWorkgroup
        ColonnaDominioWorkgroup.ValueType = GetType(String)
        ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
        ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDominioWorkgroup.HeaderText = My.Resources.Dominio_Workgroup
        ColonnaDominioWorkgroup.Name = "DominioWorkgroup"
        ColonnaDominioWorkgroup.Visible = True
        ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)

        ' imposto la colonna NomeSistemaOperativo
        ColonnaNomeSistemaOperativo.ValueType = GetType(String)
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeSistemaOperativo.HeaderText = My.Resources.Sistema_operativo
        ColonnaNomeSistemaOperativo.Name = "NomeSistemaOperativo"
        ColonnaNomeSistemaOperativo.Visible = True
        ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)

        ' imposto la colonna VersioneSistemaOperativo
        ColonnaVersioneSistemaOperativo.ValueType = GetType(String)
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaVersioneSistemaOperativo.HeaderText = My.Resources.Versione
        ColonnaVersioneSistemaOperativo.Name = "VersioneSistemaOperativo"
        ColonnaVersioneSistemaOperativo.Visible = True
        ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)

        ' imposto la colonna ServicePackSistemaOperativo
        ColonnaServicePackSistemaOperativo.ValueType = GetType(String)
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaServicePackSistemaOperativo.HeaderText = My.Resources.Service_Pack
        ColonnaServicePackSistemaOperativo.Name = "ServicePackSistemaOperativo"
        ColonnaServicePackSistemaOperativo.Visible = True
        ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)

        ' imposto la colonna LinguaSistemaOperativo
        ColonnaLinguaSistemaOperativo.ValueType = GetType(String)
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaLinguaSistemaOperativo.HeaderText = My.Resources.Lingua
        ColonnaLinguaSistemaOperativo.Name = "LinguaSistemaOperativo"
        ColonnaLinguaSistemaOperativo.Visible = True
        ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)

        ' imposto la colonna RAM
        ColonnaRAM.ValueType = GetType(Long)
        ColonnaRAM.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaRAM.DefaultCellStyle.Format = ""
        ColonnaRAM.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The header suffix states the unit. RAM is shown raw in bytes with no scaling, for
        ' example 8589934592 for 8 GiB.
        ColonnaRAM.HeaderText = My.Resources.Memoria & " (bytes)"
        ColonnaRAM.Name = "RAM"
        ColonnaRAM.Visible = True
        ColonnaRAM.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaRAM.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaRAM)

        ' imposto la colonna TipoCPU
        ColonnaTipoCPU.ValueType = GetType(String)
        ColonnaTipoCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoCPU.DefaultCellStyle.Format = ""
        ColonnaTipoCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoCPU.HeaderText = My.Resources.Tipo_CPU
        ColonnaTipoCPU.Name = "TipoCPU"
        ColonnaTipoCPU.Visible = True
        ColonnaTipoCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoCPU.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)

        ' imposto la colonna NumeroCPU
        ColonnaNumeroCPU.ValueType = GetType(Int16)
        ColonnaNumeroCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNumeroCPU.DefaultCellStyle.Format = ""
        ColonnaNumeroCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The three CPU count columns are typed Int16, matching the Short fields that are filled
        ' through GetInt16.
        ColonnaNumeroCPU.HeaderText = My.Resources.Numero_CPU
        ColonnaNumeroCPU.Name = "NumeroCPU"
        ColonnaNumeroCPU.Visible = True
        ColonnaNumeroCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroCPU.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)

        ' imposto la colonna NumeroCore
        ColonnaNumeroCore.ValueType = GetType(Int16)
        ColonnaNumeroCore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNumeroCore.DefaultCellStyle.Format = ""
        ColonnaNumeroCore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNumeroCore.HeaderText = My.Resources.Numero_core
        ColonnaNumeroCore.Name = "NumeroCore"
        ColonnaNumeroCore.Visible = True
        ColonnaNumeroCore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroCore.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCore)

        ' imposto la colonna NumeroVCPU
        ColonnaNumeroVCPU.ValueType = GetType(Int16)
        ColonnaNumeroVCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNumeroVCPU.DefaultCellStyle.Format = ""
        ColonnaNumeroVCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNumeroVCPU.HeaderText = My.Resources.Numero_VCPU
        ColonnaNumeroVCPU.Name = "NumeroVCPU"
        ColonnaNumeroVCPU.Visible = True
        ColonnaNumeroVCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroVCPU.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU)

        ' imposto la colonna VelocitàCPU
        ColonnaVelocitàCPU.ValueType = GetType(Integer)
        ColonnaVelocitàCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaVelocitàCPU.DefaultCellStyle.Format = ""
        ColonnaVelocitàCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The speed is shown as stored, under an mhz suffix; no conversion is applied.
        ColonnaVelocitàCPU.HeaderText = My.Resources.Velocità & " (mhz)"
        ColonnaVelocitàCPU.Name = "VelocitàCPU"
        ColonnaVelocitàCPU.Visible = True
        ColonnaVelocitàCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVelocitàCPU.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)

        ' imposto la colonna IndirizzoMAC
        ColonnaIndirizzoMAC.ValueType = GetType(String)
        ColonnaIndirizzoMAC.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIndirizzoMAC.DefaultCellStyle.Format = ""
        ColonnaIndirizzoMAC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaIndirizzoMAC.HeaderText = My.Resources.Indirizzo_MAC
        ColonnaIndirizzoMAC.Name = "IndirizzoMAC"
        ColonnaIndirizzoMAC.Visible = True
        ColonnaIndirizzoMAC.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIndirizzoMAC.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoMAC)

        ' imposto la colonna IndirizzoIPv4
        ColonnaIndirizzoIPv4.ValueType = GetType(String)
        ColonnaIndirizzoIPv4.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIndirizzoIPv4.DefaultCellStyle.Format = ""
        ColonnaIndirizzoIPv4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaIndirizzoIPv4.HeaderText = My.Resources.Indirizzo_IPv4
        ColonnaIndirizzoIPv4.Name = "IndirizzoIPv4"
        ColonnaIndirizzoIPv4.Visible = True
        ColonnaIndirizzoIPv4.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIndirizzoIPv4.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv4)

        ' imposto la colonna IndirizzoIPv6
        ColonnaIndirizzoIPv6.ValueType = GetType(String)
        ColonnaIndirizzoIPv6.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIndirizzoIPv6.DefaultCellStyle.Format = ""
        ColonnaIndirizzoIPv6.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaIndirizzoIPv6.HeaderText = My.Resources.Indirizzo_IPv6
        ColonnaIndirizzoIPv6.Name = "IndirizzoIPv6"
        ColonnaIndirizzoIPv6.Visible = True
        ColonnaIndirizzoIPv6.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIndirizzoIPv6.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv6)

        ' imposto la colonna SerialNumber
        ColonnaSerialNumber.ValueType = GetType(String)
        ColonnaSerialNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSerialNumber.DefaultCellStyle.Format = ""
        ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The serial number column comes before the matricola column here, the reverse of the
        ' reader order. Cells are addressed by column Index, so this is harmless.
        ColonnaSerialNumber.HeaderText = My.Resources.Serial_number
        ColonnaSerialNumber.Name = "SerialNumber"
        ColonnaSerialNumber.Visible = True
        ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)

        ' imposto la colonna Matricola
        ColonnaMatricola.ValueType = GetType(String)
        ColonnaMatricola.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaMatricola.DefaultCellStyle.Format = ""
        ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaMatricola.HeaderText = My.Resources.Matricola
        ColonnaMatricola.Name = "Matricola"
        ColonnaMatricola.Visible = True
        ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaMatricola)

        ' imposto la colonna UUID
        ColonnaUUID.ValueType = GetType(String)
        ColonnaUUID.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaUUID.DefaultCellStyle.Format = ""
        ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The column is typed String because the row code stores the GUID's 36-character
        ' hyphenated string, not the Guid itself.
        ColonnaUUID.HeaderText = My.Resources.UUID
        ColonnaUUID.Name = "UUID"
        ColonnaUUID.Visible = True
        ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaUUID)

        ' imposto la colonna VersioneBIOS
        ColonnaVersioneBIOS.ValueType = GetType(String)
        ColonnaVersioneBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaVersioneBIOS.DefaultCellStyle.Format = ""
        ColonnaVersioneBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaVersioneBIOS.HeaderText = My.Resources.Versione_BIOS
        ColonnaVersioneBIOS.Name = "VersioneBIOS"
        ColonnaVersioneBIOS.Visible = True
        ColonnaVersioneBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVersioneBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)

        ' imposto la colonna DataBios
        ColonnaDataBIOS.ValueType = GetType(Date)
        ColonnaDataBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Same day, month, year pattern as the document date, with the culture's date separator.
        ColonnaDataBIOS.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaDataBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDataBIOS.HeaderText = My.Resources.Data_BIOS
        ColonnaDataBIOS.Name = "DataBIOS"
        ColonnaDataBIOS.Visible = True
        ColonnaDataBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)

        ' imposto la colonna PasswordBIOS
        ColonnaPasswordBIOS.ValueType = GetType(String)
        ColonnaPasswordBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPasswordBIOS.DefaultCellStyle.Format = ""
        ColonnaPasswordBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPasswordBIOS.HeaderText = My.Resources.Password_BIOS
        ColonnaPasswordBIOS.Name = "PasswordBIOS"
        ColonnaPasswordBIOS.Visible = True
        ColonnaPasswordBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPasswordBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)

        ' + + + + +   CAMPI CELLULARE
        ' imposto la colonna IMEI
        ColonnaIMEI.ValueType = GetType(String)
        ColonnaIMEI.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIMEI.DefaultCellStyle.Format = ""
        ColonnaIMEI.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' IMEI, PUK and MSISDN headers are literal strings, so they read the same in every
        ' language.
        ColonnaIMEI.HeaderText = "IMEI"
        ColonnaIMEI.Name = "IMEI"
        ColonnaIMEI.Visible = True
        ColonnaIMEI.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIMEI.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaIMEI)

        ' imposto la colonna PUK
        ColonnaPUK.ValueType = GetType(String)
        ColonnaPUK.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPUK.DefaultCellStyle.Format = ""
        ColonnaPUK.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPUK.HeaderText = "PUK"
        ColonnaPUK.Name = "PUK"
        ColonnaPUK.Visible = True
        ColonnaPUK.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPUK.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaPUK)

        ' imposto la colonna MSISDN
        ColonnaMSISDN.ValueType = GetType(String)
        ColonnaMSISDN.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaMSISDN.DefaultCellStyle.Format = ""
        ColonnaMSISDN.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaMSISDN.HeaderText = "MSISDN"
        ColonnaMSISDN.Name = "MSISDN"
        ColonnaMSISDN.Visible = True
        ColonnaMSISDN.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaMSISDN.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaMSISDN)

        ' imposto la colonna DescrizioneFlag1Hardware
        ColonnaDescrizioneFlag1Hardware.ValueType = GetType(String)
        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The hardware flag headers reuse the Flag1 to Flag3 and Note_flag1 to Note_flag3
        ' resources, marked with Oggetto_hardware instead of Postazione.
        ColonnaDescrizioneFlag1Hardware.HeaderText = My.Resources.Flag1 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaDescrizioneFlag1Hardware.Name = "DescrizioneFlag1Hardware"
        ColonnaDescrizioneFlag1Hardware.Visible = True
        ColonnaDescrizioneFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Hardware)

        ' imposto la colonna NoteFlag1Hardware
        ColonnaNoteFlag1Hardware.ValueType = GetType(String)
        ColonnaNoteFlag1Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNoteFlag1Hardware.DefaultCellStyle.Format = ""
        ColonnaNoteFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNoteFlag1Hardware.HeaderText = My.Resources.Note_flag1 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaNoteFlag1Hardware.Name = "NoteFlag1Hardware"
        ColonnaNoteFlag1Hardware.Visible = True
        ColonnaNoteFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNoteFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Hardware)

        ' imposto la colonna DescrizioneFlag2Hardware
        ColonnaDescrizioneFlag2Hardware.ValueType = GetType(String)
        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneFlag2Hardware.HeaderText = My.Resources.Flag2 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaDescrizioneFlag2Hardware.Name = "DescrizioneFlag2Hardware"
        ColonnaDescrizioneFlag2Hardware.Visible = True
        ColonnaDescrizioneFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Hardware)

        ' imposto la colonna NoteFlag2Hardware
        ColonnaNoteFlag2Hardware.ValueType = GetType(String)
        ColonnaNoteFlag2Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNoteFlag2Hardware.DefaultCellStyle.Format = ""
        ColonnaNoteFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNoteFlag2Hardware.HeaderText = My.Resources.Note_flag2 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaNoteFlag2Hardware.Name = My.Resources.Note_flag2
        ColonnaNoteFlag2Hardware.Visible = True
        ColonnaNoteFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNoteFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Hardware)

        ' imposto la colonna DescrizioneFlag3Hardware
        ColonnaDescrizioneFlag3Hardware.ValueType = GetType(String)
        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneFlag3Hardware.HeaderText = My.Resources.Flag3 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaDescrizioneFlag3Hardware.Name = "DescrizioneFlag3Hardware"
        ColonnaDescrizioneFlag3Hardware.Visible = True
        ColonnaDescrizioneFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Hardware)

        ' imposto la colonna NoteFlag3Hardware
        ColonnaNoteFlag3Hardware.ValueType = GetType(String)
        ColonnaNoteFlag3Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNoteFlag3Hardware.DefaultCellStyle.Format = ""
        ColonnaNoteFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNoteFlag3Hardware.HeaderText = My.Resources.Note_flag3 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaNoteFlag3Hardware.Name = "NoteFlag3Hardware"
        ColonnaNoteFlag3Hardware.Visible = True
        ColonnaNoteFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNoteFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Hardware)

        ' imposto la colonna Note
        ColonnaNote.ValueType = GetType(String)
        ColonnaNote.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNote.DefaultCellStyle.Format = ""
        ColonnaNote.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The last column added. The 78 Columns.Add calls match the 78 column fields, one each.
        ColonnaNote.HeaderText = My.Resources.Note
        ColonnaNote.Name = "Note"
        ColonnaNote.Visible = True
        ColonnaNote.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNote.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNote)

    End Sub

    ' *******************************
    Private Sub AggiungiRigaTabellaEsportazione()

        Dim Indice As Integer
        Dim ValoreCella As DataGridViewCell

        ' Re-checks the close flag because this runs between DoEvents calls of the read loop. Once
        ' the flag is set, no further row is added.
        If Not SwRichiestaChiusuraForm Then
            ' Rows.Add returns the new row's index. Each cell is then reached by column Index and
            ' that row index.
            Indice = GrigliaDatiVB.Rows.Add
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneOrganizzazione.Index, Indice)
            ValoreCella.Value = DescrizioneOrganizzazione


            ' ******************************** area
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneArea.Index, Indice)
            ' Rule for the six location cells. If SIDArea differs from GUID_SISTEMA, the
            ' description shows in black with a regular font. If it equals GUID_SISTEMA, the cell
            ' is bold: empty and green when SIDPostazione is GUID_POSTAZIONE_CARICO, otherwise the
            ' Scarico text in red.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ValoreCella.Value = DescrizioneArea
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ValoreCella.Value = ""
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Green
                Else
                    ValoreCella.Value = My.Resources.Scarico
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Red
                End If

            End If

            ' ******************************** sito
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneSito.Index, Indice)
            ' Site cell: same rule and same marker as the area cell.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ValoreCella.Value = DescrizioneSito
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ValoreCella.Value = ""
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Green
                Else
                    ValoreCella.Value = My.Resources.Scarico
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Red
                End If

            End If

            ' ******************************** building
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneBuilding.Index, Indice)
            ' Building cell: same rule as the area cell.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ValoreCella.Value = DescrizioneBuilding
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ValoreCella.Value = ""
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Green
                Else
                    ValoreCella.Value = My.Resources.Scarico
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Red
                End If

            End If

            ' ******************************** piano
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizionePiano.Index, Indice)
            ' Floor cell: same rule as the area cell.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ValoreCella.Value = DescrizionePiano
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ValoreCella.Value = ""
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Green
                Else
                    ValoreCella.Value = My.Resources.Scarico
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Red
                End If

            End If

            ' ******************************** room
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneRoom.Index, Indice)
            ' Room cell: same rule as the area cell.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ValoreCella.Value = DescrizioneRoom
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ValoreCella.Value = ""
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Green
                Else
                    ValoreCella.Value = My.Resources.Scarico
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Red
                End If

            End If

            ' ******************************** postazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizionePostazione.Index, Indice)
            ' Workstation cell: same rule as the area cell. In the GUID_SISTEMA case, even the
            ' workstation's own description is replaced by the marker.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ValoreCella.Value = DescrizionePostazione
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ValoreCella.Value = ""
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Green
                Else
                    ValoreCella.Value = My.Resources.Scarico
                    ValoreCella.Style.Font = FontCella(FontStyle.Bold)
                    ValoreCella.Style.ForeColor = Color.Red
                End If

            End If

            ' ******************************** postazione / telefono
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneTelefono.Index, Indice)
            ' Contact cells copy the record fields as read, already trimmed, with no GUID test.
            ValoreCella.Value = Telefono

            ' ******************************** postazione / telefono 2
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneTelefono2.Index, Indice)
            ValoreCella.Value = Telefono2

            ' ******************************** postazione / telefonomobile
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoMobile.Index, Indice)
            ValoreCella.Value = TelefonoMobile

            ' ******************************** postazione / telefonofax
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoFax.Index, Indice)
            ValoreCella.Value = TelefonoFax

            ' ******************************** postazione / telefonoabitazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoAbitazione.Index, Indice)
            ValoreCella.Value = TelefonoAbitazione

            ' ******************************** postazione / telefonoabitazione 2
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoAbitazione2.Index, Indice)
            ValoreCella.Value = TelefonoAbitazione2

            ' ******************************** postazione / email
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneEMail.Index, Indice)
            ValoreCella.Value = EMail

            ' ******************************** postazione / Utente dominio associato
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneUtenteDominioAssociato.Index, Indice)
            ' Holds an empty string when index 17 could not be read.
            ValoreCella.Value = UtenteDominioAssociato

            ' ******************************** postazione / DescrizioneCentroCosto
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneDescrizioneCentroCosto.Index, Indice)
            ' SIDCentroCostoPostazione alone gates all three workstation cost-centre cells: when
            ' it equals GUID_SISTEMA they are left empty. Otherwise each lookup handles its own
            ' level. For example, with a set centre and SIDCentroSubCostoPostazione equal to
            ' GUID_SISTEMA, the cells show the centre's name, then the second-level-not-defined
            ' text.
            If Me.SIDCentroCostoPostazione <> GUID_SISTEMA Then
                ' Opens its own connection and runs synchronously on the UI thread. With every key
                ' set, one row costs six such lookups: three here and three for the hardware cost
                ' centre.
                ValoreCella.Value = LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDCentroCostoPostazione)
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** postazione / CentroSubCosto
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneDescrizioneCentroSubCosto.Index, Indice)
            If Me.SIDCentroCostoPostazione <> GUID_SISTEMA Then
                ' The lookup is keyed by organisation, centre and sub-centre together, so a
                ' sub-centre is found only under its own parent centre.
                ValoreCella.Value = LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDCentroCostoPostazione, SIDCentroSubCostoPostazione)
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** postazione / CentroSubSubCosto
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneDescrizioneCentroSubSubCosto.Index, Indice)
            If Me.SIDCentroCostoPostazione <> GUID_SISTEMA Then
                ' The third level passes all four keys. When SIDCentroSubSubCostoPostazione equals
                ' GUID_SISTEMA, the cell gets the third-level-not-defined text without a query.
                ValoreCella.Value = LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDCentroCostoPostazione, SIDCentroSubCostoPostazione, SIDCentroSubSubCostoPostazione)
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** postazione / ColonnaPostazioneDescrizioneFlag1Postazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneDescrizioneFlag1Postazione.Index, Indice)
            ValoreCella.Value = DescrizioneFlag1Postazione

            ' ******************************** postazione / NoteFlag1Postazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneNoteFlag1Postazione.Index, Indice)
            ValoreCella.Value = NoteFlag1Postazione

            ' ******************************** postazione / ColonnaPostazioneDescrizioneFlag2Postazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneDescrizioneFlag2Postazione.Index, Indice)
            ValoreCella.Value = DescrizioneFlag2Postazione

            ' ******************************** postazione / NoteFlag2Postazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneNoteFlag2Postazione.Index, Indice)
            ValoreCella.Value = NoteFlag2Postazione

            ' ******************************** postazione / ColonnaPostazioneDescrizioneFlag3Postazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneDescrizioneFlag3Postazione.Index, Indice)
            ValoreCella.Value = DescrizioneFlag3Postazione

            ' ******************************** postazione / NoteFlag3Postazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneNoteFlag3Postazione.Index, Indice)
            ValoreCella.Value = NoteFlag3Postazione

            ' ******************************** postazione / NotePostazione
            ValoreCella = GrigliaDatiVB.Item(ColonnaPostazioneNotePostazione.Index, Indice)
            ValoreCella.Value = NotePostazione

            ' ******************************** DescrizioneTipoHardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneTipoHardware.Index, Indice)
            ' SIDTipoHardware gates type, producer and model together. The producer and model
            ' blocks below repeat this same test.
            If Me.SIDTipoHardware <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizioneTipoHardware
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** descrizioneproduttore
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneProduttore.Index, Indice)
            If Me.SIDTipoHardware <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizioneProduttore
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** DescrizioneModello
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneModello.Index, Indice)
            If Me.SIDTipoHardware <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizioneModello
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** PartNumber
            ValoreCella = GrigliaDatiVB.Item(ColonnaPartNumber.Index, Indice)
            ' Part number and model notes ignore SIDTipoHardware and are always copied.
            ValoreCella.Value = PartNumber

            ' ******************************** NoteModello
            ValoreCella = GrigliaDatiVB.Item(ColonnaNoteModello.Index, Indice)
            ValoreCella.Value = NoteModello

            ' ******************************** DescrizioneCentroCosto
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneCentroCosto.Index, Indice)
            ' Hardware cost-centre cells follow the same three-level scheme as the workstation
            ' ones, keyed by SIDCentroCosto and its sub-keys.
            If Me.SIDCentroCosto <> GUID_SISTEMA Then
                ValoreCella.Value = LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDCentroCosto)
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** CentroSubCosto
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneCentroSubCosto.Index, Indice)
            If Me.SIDCentroCosto <> GUID_SISTEMA Then
                ValoreCella.Value = LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** CentroSubSubCosto
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneCentroSubSubCosto.Index, Indice)
            If Me.SIDCentroCosto <> GUID_SISTEMA Then
                ValoreCella.Value = LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto)
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If


            ' ******************************** DescrizioneContratto
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneContratto.Index, Indice)
            ' Contract, priority, coverage, supplier and support group each test their own key
            ' rather than one shared key.
            If Me.SIDContratto <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizioneContratto
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** DescrizionePriorità
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizionePriorità.Index, Indice)
            If Me.SIDPriorità <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizionePriorità
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** DescrizioneCopertura
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneCopertura.Index, Indice)
            If Me.SIDCopertura <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizioneCopertura
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** DescrizioneFornitore
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneFornitore.Index, Indice)
            If Me.SIDFornitore <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizioneFornitore
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** DescrizioneGruppoSupporto
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneGruppoSupporto.Index, Indice)
            If Me.SIDGruppoSupporto <> GUID_SISTEMA Then
                ValoreCella.Value = DescrizioneGruppoSupporto
                ValoreCella.Style.Font = FontCella(FontStyle.Regular)
                ValoreCella.Style.ForeColor = Color.Black
            Else
                ValoreCella.Value = ""
            End If

            ' ******************************** Numerobolla
            ValoreCella = GrigliaDatiVB.Item(ColonnaNumeroBolla.Index, Indice)
            ValoreCella.Value = Me.NumeroBolla


            ' ******************************** databolla
            If Me.DataBolla <> DATA_DUMMY Then
                ' The cell is fetched only inside the test, so a DATA_DUMMY date leaves the cell
                ' with no value rather than empty text.
                ValoreCella = GrigliaDatiVB.Item(ColonnaDataBolla.Index, Indice)
                ValoreCella.Value = Me.DataBolla
            End If


            ' ******************************** datadecorrenzaGaranzia
            If Me.DataDecorrenzaGaranzia <> DATA_DUMMY Then
                ValoreCella = GrigliaDatiVB.Item(ColonnaDataDecorrenzaGaranzia.Index, Indice)
                ValoreCella.Value = Me.DataDecorrenzaGaranzia
            End If

            ' ******************************** DurataGaranziaMesi
            ValoreCella = GrigliaDatiVB.Item(ColonnaDurataGaranziaMesi.Index, Indice)
            ' The Byte is written into an Int32-typed column. Zero is shown as 0, not as a blank
            ' cell.
            ValoreCella.Value = Me.DurataGaranziaMesi

            ' ******************************** DescrizioneHardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneHardware.Index, Indice)
            ValoreCella.Value = DescrizioneHardware

            ' ******************************** AggiornamentoAutomatico
            ValoreCella = GrigliaDatiVB.Item(ColonnaAttivaAggiornamentoAutomatico.Index, Indice)
            ' Written as 1 or 0 into a Boolean-typed column.
            If AttivaAggiornamentoAutomatico Then
                ValoreCella.Value = 1
            Else
                ValoreCella.Value = 0
            End If

            ' ******************************** AssistenzaHardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaAttivaAssistenzaHardware.Index, Indice)
            If AttivaAssistenzaHardware Then
                ValoreCella.Value = 1
            Else
                ValoreCella.Value = 0
            End If

            ' ******************************** NomeNetBIOS
            ValoreCella = GrigliaDatiVB.Item(ColonnaNomeNetBIOS.Index, Indice)
            ValoreCella.Value = NomeNetBIOS

            ' ******************************** LoginUtente
            ValoreCella = GrigliaDatiVB.Item(ColonnaLoginUtente.Index, Indice)
            ValoreCella.Value = LoginUtente

            ' ******************************** NomeUtente
            ValoreCella = GrigliaDatiVB.Item(ColonnaNomeUtente.Index, Indice)
            ValoreCella.Value = NomeUtente

            ' ******************************** DominioWorkgroup
            ValoreCella = GrigliaDatiVB.Item(ColonnaDominioWorkgroup.Index, Indice)
            ValoreCella.Value = DominioWorkgroup

            ' ******************************** NomeSistemaOperativo
            ValoreCella = GrigliaDatiVB.Item(ColonnaNomeSistemaOperativo.Index, Indice)
            ValoreCella.Value = NomeSistemaOperativo

            ' ******************************** VersioneSistemaOperativo
            ValoreCella = GrigliaDatiVB.Item(ColonnaVersioneSistemaOperativo.Index, Indice)
            ValoreCella.Value = VersioneSistemaOperativo

            ' ******************************** ServicePackSistemaOperativo
            ValoreCella = GrigliaDatiVB.Item(ColonnaServicePackSistemaOperativo.Index, Indice)
            ValoreCella.Value = ServicePackSistemaOperativo

            ' ******************************** LinguaSistemaOperativo
            ValoreCella = GrigliaDatiVB.Item(ColonnaLinguaSistemaOperativo.Index, Indice)
            ValoreCella.Value = LinguaSistemaOperativo

            ' ******************************** RAM
            ValoreCella = GrigliaDatiVB.Item(ColonnaRAM.Index, Indice)
            ValoreCella.Value = RAM

            ' ******************************** TipoCPU
            ValoreCella = GrigliaDatiVB.Item(ColonnaTipoCPU.Index, Indice)
            ValoreCella.Value = TipoCPU

            ' ******************************** NumeroCPU
            ValoreCella = GrigliaDatiVB.Item(ColonnaNumeroCPU.Index, Indice)
            ValoreCella.Value = NumeroCPU

            ' ******************************** NumeroCore
            ValoreCella = GrigliaDatiVB.Item(ColonnaNumeroCore.Index, Indice)
            ValoreCella.Value = NumeroCore

            ' ******************************** NumeroVCPU
            ValoreCella = GrigliaDatiVB.Item(ColonnaNumeroVCPU.Index, Indice)
            ValoreCella.Value = NumeroVCPU

            ' ******************************** VelocitàCPU
            ValoreCella = GrigliaDatiVB.Item(ColonnaVelocitàCPU.Index, Indice)
            ValoreCella.Value = VelocitàCPU

            ' ******************************** IndirizzoMAC
            ValoreCella = GrigliaDatiVB.Item(ColonnaIndirizzoMAC.Index, Indice)
            ValoreCella.Value = IndirizzoMAC

            ' ******************************** IndirizzoIPv4
            ValoreCella = GrigliaDatiVB.Item(ColonnaIndirizzoIPv4.Index, Indice)
            ValoreCella.Value = IndirizzoIPv4

            ' ******************************** IndirizzoIPv6
            ValoreCella = GrigliaDatiVB.Item(ColonnaIndirizzoIPv6.Index, Indice)
            ValoreCella.Value = IndirizzoIPv6

            ' ******************************** SerialNumber
            ValoreCella = GrigliaDatiVB.Item(ColonnaSerialNumber.Index, Indice)
            ValoreCella.Value = SerialNumber

            ' ******************************** Matricola
            ValoreCella = GrigliaDatiVB.Item(ColonnaMatricola.Index, Indice)
            ValoreCella.Value = Matricola

            ' ******************************** UUID
            ValoreCella = GrigliaDatiVB.Item(ColonnaUUID.Index, Indice)
            ' GUID_NULLO leaves the cell without a value. Any other UUID is stored as its string
            ' form.
            If UUID <> GUID_NULLO Then
                ValoreCella.Value = UUID.ToString
            End If

            ' ******************************** VersioneBIOS
            ValoreCella = GrigliaDatiVB.Item(ColonnaVersioneBIOS.Index, Indice)
            ValoreCella.Value = VersioneBIOS

            ' ******************************** DataBIOS
            If DataBIOS <> DATA_DUMMY Then
                ' A DATA_DUMMY BIOS date leaves the cell without a value.
                ValoreCella = GrigliaDatiVB.Item(ColonnaDataBIOS.Index, Indice)
                ValoreCella.Value = DataBIOS
            End If

            ' ******************************** PasswordBIOS
            ValoreCella = GrigliaDatiVB.Item(ColonnaPasswordBIOS.Index, Indice)
            ValoreCella.Value = PasswordBIOS

            ' + + + + +   CAMPI CELLULARE
            ' ******************************** IMEI
            ValoreCella = GrigliaDatiVB.Item(ColonnaIMEI.Index, Indice)
            ValoreCella.Value = IMEI

            ' ******************************** PUK
            ValoreCella = GrigliaDatiVB.Item(ColonnaPUK.Index, Indice)
            ValoreCella.Value = PUK

            ' ******************************** MSISDN
            ValoreCella = GrigliaDatiVB.Item(ColonnaMSISDN.Index, Indice)
            ValoreCella.Value = MSISDN

            ' ******************************** DescrizioneFlag1Hardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneFlag1Hardware.Index, Indice)
            ValoreCella.Value = DescrizioneFlag1Hardware

            ' ******************************** NoteFlag1Hardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaNoteFlag1Hardware.Index, Indice)
            ValoreCella.Value = NoteFlag1Hardware

            ' ******************************** DescrizioneFlag2Hardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneFlag2Hardware.Index, Indice)
            ValoreCella.Value = DescrizioneFlag2Hardware

            ' ******************************** NoteFlag2Hardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaNoteFlag2Hardware.Index, Indice)
            ValoreCella.Value = NoteFlag2Hardware

            ' ******************************** DescrizioneFlag3Hardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaDescrizioneFlag3Hardware.Index, Indice)
            ValoreCella.Value = DescrizioneFlag3Hardware

            ' ******************************** NoteFlag3Hardware
            ValoreCella = GrigliaDatiVB.Item(ColonnaNoteFlag3Hardware.Index, Indice)
            ValoreCella.Value = NoteFlag3Hardware

            ' ******************************** Note
            ValoreCella = GrigliaDatiVB.Item(ColonnaNote.Index, Indice)
            ValoreCella.Value = Note

            ' refresh dell'interfaccia al fine di visualizzare le righe che vengono aggiunte con la funzione sopra
            If ValoreCella.OwningRow.Index <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves a first-level cost-centre key to its trimmed description. It returns the
    ''' first-level-not-defined text for GUID_SISTEMA without touching the database, and the key's
    ''' string when no row matches. It returns the exception text when open or query fails, and
    ''' rethrows when the description is NULL.
    ''' </summary>
    Public Function LeggiDescrizioneCentroCosto(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal ConnectionTimeOut As Short, _
                                                ByVal SIDOrganizzazione As System.Guid, _
                                                ByVal SIDCentroCosto As System.Guid) As String

        ' Holds the exception message when ExecuteReader fails, so the cell shows it in that case.
        Dim DescrizioneLetta As String = ""
        Dim cnn As SqlConnection
        Dim cmm As SqlCommand
        Dim sdr As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        ' Supplies the synchronous connection string through StringaConnessione. These lookups do
        ' not use the asynchronous one.
        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' AggiungiRigaTabellaEsportazione checks this same condition before calling, so calls from
        ' this form do not reach this branch.
        If SIDCentroCosto = GUID_SISTEMA Then
            Return My.Resources.Centro_di_costo_primo_livello_non_definito
        Else
            '   creo la connessione al database
            cnn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' One connection per call, opened and closed inside this function.
                cnn.Open()
            Catch excp As Exception
                SwErrore = True
                DescrizioneLetta = excp.Message
            End Try
            If Not SwErrore Then

                '   compongo la query che animerà il componente
                Dim StringaQuerySQL_internal As String
                ' This local variable hides the form's field of the same name, so building the
                ' lookup text never changes the export query.
                StringaQuerySQL_internal = "Select DescrizioneCentroCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & " from CentriCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaQuerySQL_internal = StringaQuerySQL_internal & "   and SIDCentroCosto = @SIDCentroCosto"

                '   creo il comando per interrogare il database
                cmm = New SqlCommand(StringaQuerySQL_internal, cnn)
                ' AddWithValue infers uniqueidentifier from the Guid values. The keys are passed
                ' as parameters and are never concatenated into the query text.
                cmm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmm.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                Try
                    sdr = cmm.ExecuteReader
                Catch excp As Exception
                    SwErrore = True
                    DescrizioneLetta = excp.Message
                End Try
                If Not SwErrore Then
                    With sdr
                        ' If several rows match, only the first is read.
                        If .HasRows = True Then
                            .Read()
                            DescrizioneLetta = DescrizioneRigaLetta(sdr, cnn)
                        Else
                            ' With no matching row, the cell shows the raw key as a 36-character
                            ' hyphenated GUID string.
                            DescrizioneLetta = SIDCentroCosto.ToString
                        End If
                        .Close()
                    End With
                End If

                cnn.Close()
            End If
            ' On an open or query failure, the exception message is returned and becomes the cell
            ' text.
            Return DescrizioneLetta
        End If

    End Function

    ''' <summary>
    ''' The trimmed description of the row the reader stands on, for the three cost-centre lookups.
    ''' A NULL description throws: the reader and the connection are closed first, and the error
    ''' goes up to the load loop.
    ''' </summary>
    Private Function DescrizioneRigaLetta(ByVal sdr As SqlDataReader, ByVal cnn As SqlConnection) As String
        ' Throw without an argument keeps the original stack trace. Because the exception skips
        ' the callers' own Close calls, both the reader and the connection are closed here first.
        Try
            ' GetString throws on NULL or on a non-string column; Trim removes surrounding spaces.
            Return Trim(sdr.GetString(0))
        Catch excp As Exception
            sdr.Close()
            cnn.Close()
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the first-level lookup, one level down. GUID_SISTEMA as SIDCentroSubCosto
    ''' gives the second-level-not-defined text; otherwise the query matches organisation, centre
    ''' and sub-centre together.
    ''' </summary>
    Public Function LeggiDescrizioneCentroSubCosto(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal ConnectionTimeOut As Short, _
                                                   ByVal SIDOrganizzazione As System.Guid, _
                                                   ByVal SIDCentroCosto As System.Guid, _
                                                   ByVal SIDCentroSubCosto As System.Guid) As String

        Dim DescrizioneLetta As String = ""
        Dim cnn As SqlConnection
        Dim cmm As SqlCommand
        Dim sdr As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Only the sub-centre key is tested here. AggiungiRigaTabellaEsportazione calls this only
        ' when the parent centre differs from GUID_SISTEMA.
        If SIDCentroSubCosto = GUID_SISTEMA Then
            Return My.Resources.Centro_di_costo_secondo_livello_non_definito
        Else
            '   creo la connessione al database
            cnn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                cnn.Open()
            Catch excp As Exception
                SwErrore = True
                DescrizioneLetta = excp.Message
            End Try
            If Not SwErrore Then

                ' - - - - - - - - - - - - - leggo nelle tabelle l'SIDCentroSubCosto
                '   compongo la query che animerà il componente
                Dim StringaQuerySQL_internal As String
                ' A local variable again, separate from the form's export query field.
                StringaQuerySQL_internal = "Select DescrizioneCentroSubCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & " from CentriSubCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaQuerySQL_internal = StringaQuerySQL_internal & "   and SIDCentroCosto = @SIDCentroCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & "   and SIDCentroSubCosto = @SIDCentroSubCosto"

                '   creo il comando per interrogare il database
                cmm = New SqlCommand(StringaQuerySQL_internal, cnn)
                cmm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmm.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                ' The parameters are bound by name, so their order here does not matter.
                cmm.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)
                Try
                    sdr = cmm.ExecuteReader
                Catch excp As Exception
                    SwErrore = True
                    DescrizioneLetta = excp.Message
                End Try
                If Not SwErrore Then
                    With sdr
                        If .HasRows = True Then
                            '   riempio la variabile stringa con il primo campo del record letto
                            .Read()
                            DescrizioneLetta = DescrizioneRigaLetta(sdr, cnn)
                        Else
                            ' With no match, the sub-centre key's string is returned for display.
                            DescrizioneLetta = SIDCentroSubCosto.ToString
                        End If
                        .Close()
                    End With
                End If

                cnn.Close()
            End If

            Return DescrizioneLetta
        End If

    End Function

    ''' <summary>
    ''' Third-level lookup. GUID_SISTEMA as SIDCentroSubSubCosto gives the third-level-not-defined
    ''' text; otherwise all four keys must match one row.
    ''' </summary>
    Public Function LeggiDescrizioneCentroSubSubCosto(ByVal NomeServer As String, _
                                                      ByVal NomeDataBase As String, _
                                                      ByVal ConnectionTimeOut As Short, _
                                                      ByVal SIDOrganizzazione As System.Guid, _
                                                      ByVal SIDCentroCosto As System.Guid, _
                                                      ByVal SIDCentroSubCosto As System.Guid, _
                                                      ByVal SIDCentroSubSubCosto As System.Guid) As String

        Dim DescrizioneLetta As String = ""
        Dim cnn As SqlConnection
        Dim cmm As SqlCommand
        Dim sdr As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Only the third-level key is tested. The upper keys are passed to the query as they are.
        If SIDCentroSubSubCosto = GUID_SISTEMA Then
            Return My.Resources.Centro_di_costo_terzo_livello_non_definito
        Else
            '   creo la connessione al database
            cnn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                cnn.Open()
            Catch excp As Exception
                SwErrore = True
                DescrizioneLetta = excp.Message
            End Try
            If Not SwErrore Then
                '   compongo la query che animerà il recupero del nome del centrocostosubsubcosto
                Dim StringaQuerySQL_internal As String
                ' The WHERE clause that follows uses all four keys, so a third-level centre is
                ' found only under its own parents.
                StringaQuerySQL_internal = "Select DescrizioneCentroSubSubCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & " from CentriSubSubCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaQuerySQL_internal = StringaQuerySQL_internal & "   and SIDCentroCosto = @SIDCentroCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                StringaQuerySQL_internal = StringaQuerySQL_internal & "   and SIDCentroSubSubCosto = @SIDCentroSubSubCosto"

                '   creo il comando per interrogare il database
                cmm = New SqlCommand(StringaQuerySQL_internal, cnn)
                cmm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmm.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                cmm.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)
                cmm.Parameters.AddWithValue("@SIDCentroSubSubCosto", SIDCentroSubSubCosto)
                Try
                    sdr = cmm.ExecuteReader
                Catch excp As Exception
                    SwErrore = True
                    DescrizioneLetta = excp.Message
                End Try
                If Not SwErrore Then
                    With sdr
                        If .HasRows = True Then
                            '   riempio la variabile stringa con il primo campo del record/i letto/i
                            .Read()
                            DescrizioneLetta = DescrizioneRigaLetta(sdr, cnn)
                        Else
                            ' With no match, the third-level key's string is returned.
                            DescrizioneLetta = SIDCentroSubSubCosto.ToString
                        End If
                        .Close()
                    End With
                End If

                cnn.Close()
            End If

            ' Returns the description, the key string, or an exception message.
            Return DescrizioneLetta
        End If

    End Function


    ''' <summary>
    ''' Runs on first Show. It keeps the title set just before Show in ShowNoDialogConDati.
    ''' </summary>
    Private Sub FormElencoEsportaOrganizzazioneEreditato302_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load is raised on the form's first Show, after ShowNoDialogConDati has stored the title.
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Supplies a default caption only when no title was stored. With a non-empty Titolo, the
    ''' caption set just before Show is kept.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' Example: with an empty Titolo, the caption becomes the Export_organizzazione text and
        ' replaces the reading-in-progress caption. Titles set later by
        ' CaricaTabellaEsportazioneAsincrona still start from the empty stored title.
        If TitoloFinestra_internal = "" Then Text = My.Resources.Export_organizzazione
    End Sub

End Class

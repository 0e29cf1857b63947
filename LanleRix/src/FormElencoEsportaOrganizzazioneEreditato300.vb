' Fills a grid with one row per hardware record returned by a caller-supplied query, in two calls
' that must come in order. ShowNoDialogConDati stores the connection settings, both queries, the
' caller's progress bar and a base title, runs the count query to set the bar's range, and shows
' the window modelessly. CaricaTabellaEsportazioneAsincrona then rebuilds the columns, runs the
' load query and copies each record by position into form fields, from which
' AggiungiRigaTabellaEsportazione writes one row. Every database wait keeps Application.DoEvents
' running on the UI thread, so closing the form sets SwRichiestaChiusuraForm and the loops stop at
' their next check.
Imports System.Data.SqlClient

''' <summary>
''' All the state for a load lives in instance fields: the stored queries and connection settings,
''' the caller's progress bar, the column objects and one set of per-record value fields. The
''' methods pass nothing to each other as parameters, so the order of calls decides what each one
''' sees. For example, AggiungiRigaTabellaEsportazione writes whatever the read loop last put into
''' the value fields, and EseguiClosing changes the bar that ShowNoDialogConDati stored. A second
''' load on the same instance clears the rows and adds the same column objects again.
''' </summary>
Public Class FormElencoEsportaOrganizzazioneEreditato300

#Region "Variabili (locali al Form)"
    ''' <summary>
    ''' This is the base title. The load appends its progress, and at the end the number of rows, to
    ''' it.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    '----------------------------------------------------------------------
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' The load query. Its column order must match the sequence of reads in
    ''' CaricaTabellaEsportazioneAsincrona.
    ''' </summary>
    Private StringaQuerySQL_internal As String = "" 'DA COMUNICARE CON IL SET
    '----------------------------------------------------------------------
    Dim ColonnaDescrizioneOrganizzazione As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The column objects are created once per form and reused on every load.
    ''' AggiungiTestataTabellaEsportazione clears the grid's columns and adds these same instances
    ''' again, and each row writes its cells through their Index.
    ''' </summary>
    Dim ColonnaDescrizioneArea As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Like the area column above it, this column object lasts from one load to the next. The same
    ''' instance is removed from the grid and added back on each load, so
    ''' AggiungiTestataTabellaEsportazione sets each of its properties again every time rather than
    ''' once here. A property set there therefore never keeps a value left over from the previous
    ''' load.
    ''' </summary>
    Dim ColonnaDescrizioneSito As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The grid shows the columns in the order of the Add calls in
    ''' AggiungiTestataTabellaEsportazione, and those calls follow these declarations one for one.
    ''' The load query's read order is a separate sequence. It matches this one except that
    ''' Matricola is read before SerialNumber, and both orders can change independently because each
    ''' cell is found through its column's Index.
    ''' </summary>
    Dim ColonnaDescrizioneBuilding As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The grid has 53 columns, but 62 values are read per record. The nine GUIDs are SIDArea,
    ''' SIDPostazione and the seven at positions 26 to 32. They are read only to decide what other
    ''' cells show, and none of them has a column of its own: 62 minus 9 gives the 53 columns
    ''' declared here.
    ''' </summary>
    Dim ColonnaDescrizionePiano As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneRoom As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The workstation description column is the last of the six columns that share the SIDArea
    ''' display rule. The four workstation detail columns declared after it (phone, e-mail,
    ''' associated user and notes) receive their values with no condition at all.
    ''' </summary>
    Dim ColonnaDescrizionePostazione As New DataGridViewTextBoxColumn
    Dim ColonnaPostazioneTelefono As New DataGridViewTextBoxColumn
    Dim ColonnaPostazioneEMail As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Its value is the only one read inside its own Try. This column can therefore be empty for a
    ''' record whose other cells are all filled, while any other failed read ends the whole read
    ''' loop instead.
    ''' </summary>
    Dim ColonnaPostazioneUtenteDominioAssociato As New DataGridViewTextBoxColumn
    Dim ColonnaPostazioneNotePostazione As New DataGridViewTextBoxColumn
    '
    Dim ColonnaDescrizioneTipoHardware As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Producer and model share the display condition of the type column before them, and all three
    ''' are keyed to SIDTipoHardware. The part number and model notes declared after them have no
    ''' condition and always receive the values read at positions 16 and 17.
    ''' </summary>
    Dim ColonnaDescrizioneProduttore As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneModello As New DataGridViewTextBoxColumn
    Dim ColonnaPartNumber As New DataGridViewTextBoxColumn
    Dim ColonnaNoteModello As New DataGridViewTextBoxColumn
    '
    Dim ColonnaDescrizioneCentroCosto As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The sub-cost and sub-sub-cost levels come from positions 19 and 20. They are shown or
    ''' blanked together with the cost-centre level at 18, because the record has a single
    ''' cost-centre GUID, read at position 27.
    ''' </summary>
    Dim ColonnaDescrizioneCentroSubCosto As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneCentroSubSubCosto As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneContratto As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizionePriorità As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneCopertura As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneFornitore As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneGruppoSupporto As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The document number, document date, warranty start and warranty length come from positions
    ''' 33 to 36. Of these four cells, only the two dates can be left without a value, under the
    ''' DATA_DUMMY test in the row builder. The number and the length are always written.
    ''' </summary>
    Dim ColonnaNumeroBolla As New DataGridViewTextBoxColumn
    Dim ColonnaDataBolla As New DataGridViewTextBoxColumn
    Dim ColonnaDataDecorrenzaGaranzia As New DataGridViewTextBoxColumn
    Dim ColonnaDurataGaranziaMesi As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Although it is declared with the document and warranty columns, its value comes from
    ''' position 37, just after the warranty length, and it is written without any condition.
    ''' </summary>
    Dim ColonnaDescrizioneHardware As New DataGridViewTextBoxColumn
    '----------------------------------------------------------------------
    Dim ColonnaAttivaAssistenzaHardware As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The two flag columns follow the read order: assistance comes first at position 38 and
    ''' automatic update at 39. In the row builder the automatic-update cell is written first. This
    ''' makes no difference, because each cell is located through its column's Index rather than by
    ''' write order.
    ''' </summary>
    Dim ColonnaAttivaAggiornamentoAutomatico As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The machine columns from here to the notes take their values from positions 40 to 61. Each
    ''' is written unconditionally, except UUID and the BIOS date, which are left without a value
    ''' for GUID_NULLO and DATA_DUMMY respectively.
    ''' </summary>
    Dim ColonnaNomeNetBIOS As New DataGridViewTextBoxColumn
    Dim ColonnaLoginUtente As New DataGridViewTextBoxColumn
    Dim ColonnaNomeUtente As New DataGridViewTextBoxColumn
    Dim ColonnaDominioWorkgroup As New DataGridViewTextBoxColumn
    Dim ColonnaNomeSistemaOperativo As New DataGridViewTextBoxColumn
    Dim ColonnaVersioneSistemaOperativo As New DataGridViewTextBoxColumn
    Dim ColonnaServicePackSistemaOperativo As New DataGridViewTextBoxColumn
    Dim ColonnaLinguaSistemaOperativo As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' RAM, CPU count and CPU speed are the only numeric machine columns. Their column types are
    ''' Long, Byte and Integer, matching the fields the row builder copies into them.
    ''' </summary>
    Dim ColonnaRAM As New DataGridViewTextBoxColumn
    Dim ColonnaTipoCPU As New DataGridViewTextBoxColumn
    Dim ColonnaNumeroCPU As New DataGridViewTextBoxColumn
    Dim ColonnaVelocitàCPU As New DataGridViewTextBoxColumn
    Dim ColonnaIndirizzoMAC As New DataGridViewTextBoxColumn
    Dim ColonnaIndirizzoIPv4 As New DataGridViewTextBoxColumn
    Dim ColonnaIndirizzoIPv6 As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' On screen the serial number comes before Matricola, while the query supplies Matricola
    ''' first, at position 55, and the serial number at 56.
    ''' </summary>
    Dim ColonnaSerialNumber As New DataGridViewTextBoxColumn
    Dim ColonnaMatricola As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The UUID column receives the Guid's text form rather than the Guid value, and its column
    ''' type is String to match. Sorting on it therefore compares the text.
    ''' </summary>
    Dim ColonnaUUID As New DataGridViewTextBoxColumn
    Dim ColonnaVersioneBIOS As New DataGridViewTextBoxColumn
    Dim ColonnaDataBIOS As New DataGridViewTextBoxColumn
    Dim ColonnaPasswordBIOS As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The notes column is added last, so it is the rightmost on screen. Its value is also the last
    ''' of the 62 reads.
    ''' </summary>
    Dim ColonnaNote As New DataGridViewTextBoxColumn
    '
    Dim SIDOrganizzazione As Guid
    ''' <summary>
    ''' These fields hold one record's values between the read and AggiungiRigaTabellaEsportazione.
    ''' Every record overwrites the fields it reads, and the row builder reads them directly without
    ''' going through parameters.
    ''' </summary>
    Dim DescrizioneOrganizzazione As String
    ''' <summary>
    ''' Read at position 1. This is the one value that switches all six location cells between their
    ''' descriptions and the GUID_SISTEMA display. It is read for every record even though it never
    ''' appears in the grid.
    ''' </summary>
    Dim SIDArea As Guid
    Dim DescrizioneArea As String
    Dim DescrizioneSito As String
    Dim DescrizioneBuilding As String
    Dim DescrizionePiano As String
    Dim DescrizioneRoom As String
    ''' <summary>
    ''' Read at position 7. AggiungiRigaTabellaEsportazione looks at it only for records whose
    ''' SIDArea equals GUID_SISTEMA, and compares it with GUID_POSTAZIONE_CARICO to pick which of
    ''' the two special displays the location cells get.
    ''' </summary>
    Dim SIDPostazione As Guid
    Dim DescrizionePostazione As String
    Dim Telefono As String
    Dim EMail As String
    ''' <summary>
    ''' When the read at position 11 throws, the Catch sets this field to an empty string for that
    ''' record. It therefore never carries over the value of the previous record, which it otherwise
    ''' would, since the fields are shared across records.
    ''' </summary>
    Dim UtenteDominioAssociato As String
    Dim NotePostazione As String
    ''' <summary>
    ''' This field is filled from position 13 on every record, even when SIDTipoHardware leads the
    ''' row builder to write an empty cell instead. The same holds for producer and model.
    ''' </summary>
    Dim DescrizioneTipoHardware As String
    Dim DescrizioneProduttore As String
    Dim DescrizioneModello As String
    Dim PartNumber As String
    Dim NoteModello As String
    Dim DescrizioneCentroCosto As String
    Dim DescrizioneCentroSubCosto As String
    Dim DescrizioneCentroSubSubCosto As String
    Dim DescrizioneContratto As String
    Dim DescrizionePriorità As String
    Dim DescrizioneCopertura As String
    Dim DescrizioneFornitore As String
    Dim DescrizioneGruppoSupporto As String
    ''' <summary>
    ''' The seven GUIDs are declared in the order in which they are read, positions 26 to 32. Most
    ''' of them control one description each. The exceptions are SIDTipoHardware, which covers type,
    ''' producer and model, and SIDCentroCosto, which covers all three cost-centre levels.
    ''' </summary>
    Dim SIDTipoHardware As Guid
    Dim SIDCentroCosto As Guid
    Dim SIDContratto As Guid
    Dim SIDPriorità As Guid
    Dim SIDCopertura As Guid
    Dim SIDFornitore As Guid
    Dim SIDGruppoSupporto As Guid
    Dim NumeroBolla As String
    ''' <summary>
    ''' The three Date fields hold exactly what GetDateTime returns. The comparison with
    ''' ModuloInizio.DATA_DUMMY happens only when the cell is written, so the field itself can hold
    ''' that value.
    ''' </summary>
    Dim DataBolla As Date
    Dim DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' The type matches the GetByte read, so the value is in the range 0 to 255.
    ''' </summary>
    Dim DurataGaranziaMesi As Byte
    Dim DescrizioneHardware As String
    Dim DataUltimoAggiornamentoAutomatico As Date
    Dim AttivaAggiornamentoAutomatico As Boolean
    ''' <summary>
    ''' Read at position 38, one place before the automatic-update flag at 39, although it is
    ''' declared after it.
    ''' </summary>
    Dim AttivaAssistenzaHardware As Boolean
    Dim NomeNetBIOS As String
    Dim DataUltimaLogin As Date
    Dim LoginUtente As String
    Dim NomeUtente As String
    Dim DominioWorkgroup As String
    Dim NomeSistemaOperativo As String
    Dim VersioneSistemaOperativo As String
    Dim ServicePackSistemaOperativo As String
    Dim LinguaSistemaOperativo As String
    ''' <summary>
    ''' This field is filled by GetInt64 at position 48, so the query must supply a bigint. The grid
    ''' then shows the number exactly as read.
    ''' </summary>
    Dim RAM As Long
    Dim TipoCPU As String
    ''' <summary>
    ''' This field is filled by GetByte at position 50, so the value is between 0 and 255.
    ''' </summary>
    Dim NumeroCPU As Byte
    ''' <summary>
    ''' This field is filled from a smallint read, so the value is at most 32767.
    ''' </summary>
    Dim VelocitàCPU As Integer
    Dim IndirizzoMAC As String
    Dim IndirizzoIPv4 As String
    Dim IndirizzoIPv6 As String
    Dim Matricola As String
    Dim SerialNumber As String
    ''' <summary>
    ''' Filled at position 57. Unlike the other GUIDs, this one is displayed, as text, unless it
    ''' equals ModuloInizio.GUID_NULLO.
    ''' </summary>
    Dim UUID As Guid
    Dim VersioneBIOS As String
    Dim DataBIOS As Date
    Dim PasswordBIOS As String
    Dim LoginOperatoreModifica As String
    Dim DataModifica As Date
    Dim Note As String
    '----------------------------------------------------------------------
    Dim ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' This is a copy of the record count from ShowNoDialogConDati. The load loop restores it into
    ''' the caller's bar on every row.
    ''' </summary>
    Dim ProgressBarMaximumSalvato As Integer = 0
    '----------------------------------------------------------------------
    Dim NumeroRecord As Long
    '----------------------------------------------------------------------
    Dim SwRichiestaChiusuraForm As Boolean = False 'Viene messa a True dall'evento Form.Closing; se è True interrompe le letture che sono in corso
#End Region

#Region "Finestra"
    '----------------------------------------------------------------------------------------------------
    'APERTURA FINESTRA CON CONTEGGIO DEI DATI
    '----------------------------------------------------------------------------------------------------
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String) As Boolean
        ' Stores the server, database, timeout, both queries, the caller's progress bar and the
        ' title for later use by CaricaTabellaEsportazioneAsincrona. It then runs the count query
        ' to set the bar's Maximum and shows the window without a modal loop. This method does not
        ' load any rows. It returns False, and does not show the window, when a load is already
        ' running or when reading the count fails.
        Dim ConnessioneSQL As SqlConnection
        ' The count uses its own local connection, command and reader. On a normal return each of
        ' them is already closed, so nothing opened here is still in use when
        ' CaricaTabellaEsportazioneAsincrona opens its own connection.
        Dim ComandoSQL As SqlCommand
        Dim LetturaSQL As SqlDataReader
        '
        Dim swErroreConnessione As Boolean
        ' swErroreConnessione skips the command steps. swErroreLetture skips the count read and
        ' selects the error branch at the end. A failed Open or a failed BeginExecuteReader sets
        ' both flags. A failed EndExecuteReader sets only swErroreLetture, which is enough to
        ' produce the message box and the False result.
        Dim swErroreLetture As Boolean
        ' Each failing step writes its exception text here. A failure skips every later step, so
        ' at most one step fails per call, and the box at the end shows that step's message.
        Dim MsgErrore As String = ""
        '
        Dim SP As LanleRix.StoredProcedures.SP
        '
        Dim EseguireEvento As IAsyncResult
        '
        '------------------------------------------------------------------------------------------------------------------
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' These values are kept for the load, which opens its own connection with the same
            ' server, database and timeout. This method must therefore run before
            ' CaricaTabellaEsportazioneAsincrona.
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' Only its StringaConnessioneAsincrona result is used here, as the connection string
            ' for the count. CaricaTabellaEsportazioneAsincrona builds a new object from the same
            ' stored timeout and asks it for a string with the same stored server and database.
            SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
            '-------------------------------------------------------------------------------------------
            StringaCountSQL_internal = StringaCount
            ' The load query is stored now but not run. It stays in StringaQuerySQL_internal until
            ' CaricaTabellaEsportazioneAsincrona builds its command from it, and a later call to
            ' this method replaces it.
            StringaQuerySQL_internal = StringaQuery
            ' The form keeps a reference to the caller's bar, because ProgressBar is a reference
            ' type. Every later change to Maximum, Value or Visible, including the ones in
            ' EseguiClosing, therefore shows on the caller's control. The reference is stored
            ' before MyBase.Show, so it is already set when the window can first be closed.
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            ' Text keeps changing while the data loads, so this base title is kept separately. The
            ' final title of each load is rebuilt from it plus the row count, and error paths
            ' restore Text to it.
            TitoloFinestra_internal = Titolo
            '-------------------------------------------------------------------------------------------
            ConnessioneSQL = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            '-------------------------------------------------------------------------------------------
            Try
                ' Open runs synchronously, so no messages are pumped until it returns. Only the
                ' count query itself is waited for in the DoEvents loop further down.
                ConnessioneSQL.Open()
            Catch ex As Exception
                ' Setting both flags skips the command steps and the count read, and sends the end
                ' of the method into the message-box branch with a False result.
                swErroreConnessione = True
                swErroreLetture = True
                MsgErrore = ex.Message
            End Try
            '-------------------------------------------------------------------------------------------
            If Not swErroreConnessione Then
                ' This command keeps the default CommandTimeout, unlike the load command, which
                ' sets it to 0.
                ComandoSQL = New SqlCommand(StringaCountSQL_internal, ConnessioneSQL)
                '-------------------------------------------------------------------------------------------
                Try
                    ' The query is started without blocking, so the loop below can keep the
                    ' message queue pumping while it runs.
                    EseguireEvento = ComandoSQL.BeginExecuteReader()
                Catch ex As Exception
                    ' A query that fails to start is reported by the message box further down, and
                    ' the count read below is skipped.
                    swErroreConnessione = True
                    swErroreLetture = True
                    MsgErrore = ex.Message
                End Try
                '-------------------------------------------------------------------------------------------
                If Not swErroreConnessione Then
                    ' One message pump runs before the wait loop so that the window can repaint
                    ' while the query starts.
                    Call Application.DoEvents()
                    '-------------------------------------------------------------------------------------------
                    While Not EseguireEvento.IsCompleted
                        ' No close check is needed here, because the window is shown only after
                        ' the count has finished. The wait ends once IsCompleted turns True, which
                        ' happens both when the query succeeds and when the server rejects it. The
                        ' two cases are told apart only at EndExecuteReader.
                        Call Application.DoEvents()
                    End While
                    '-------------------------------------------------------------------------------------------
                    Try
                        ' Errors raised by the server while running the count query surface here.
                        ' They are reported by the message box further down, and the function then
                        ' returns False.
                        LetturaSQL = ComandoSQL.EndExecuteReader(EseguireEvento)
                    Catch ex As Exception
                        swErroreLetture = True
                        MsgErrore = ex.Message
                    End Try
                    '-------------------------------------------------------------------------------------------
                    If Not swErroreLetture Then
                        ' The reader is closed before the connection so that the count result is
                        ' released first.
                        With LetturaSQL
                            ' HasRows is False only when the count query returns no row at all. A
                            ' count of zero still arrives as a row and sets Maximum to 0 through
                            ' the branch above.
                            If .HasRows Then
                                ' Read moves to the first row only. Any further rows, and any
                                ' columns after the first, are ignored.
                                .Read()
                                ' The count query must return a single int in its first column,
                                ' because GetInt32 does not convert from other types such as
                                ' bigint. This read is outside any Try, so a type mismatch here
                                ' propagates out of this function.
                                NumeroRecord = .GetInt32(0)
                                ' The bar runs from 0 to the counted number of records. For
                                ' example, a count of 1200 gives a range of 0 to 1200.
                                ProgressBarCaricamentoDati.Maximum = CInt(NumeroRecord)
                                ' NumeroRecord is a Long, but it was filled by GetInt32, so both
                                ' CInt conversions here always fit. For example, a count of 350
                                ' sets both Maximum and the saved copy to 350, and the load loop
                                ' can then move the bar up to 350.
                                ProgressBarMaximumSalvato = CInt(NumeroRecord)
                            Else
                                ' With Maximum at 0, the guard in the load loop never moves the
                                ' bar, but the rows are still added.
                                ProgressBarCaricamentoDati.Maximum = 0
                                ' The saved copy is kept in step with the bar because the load
                                ' loop writes ProgressBarMaximumSalvato back into Maximum on every
                                ' row. If this branch left it unchanged, the count from an earlier
                                ' call would be restored instead of 0.
                                ProgressBarMaximumSalvato = 0
                            End If
                            '
                            .Close()
                        End With 'With LetturaSQL
                    End If 'If Not swErroreLetture Then
                End If 'If Not swErroreConnessione Then
                '
                ConnessioneSQL.Close()
            End If 'If Not swErroreConnessione Then
            '-------------------------------------------------------------------------------------------
            If Not swErroreLetture Then
                ' This title marks the interval between showing the window and starting the load,
                ' which then replaces it.
                Text = TitoloFinestra_internal & " (... " & My.Resources.Resources.lettura_dei_dati_in_corso & ")"
                ' The form is shown modelessly, so this call returns at once.
                MyBase.Show()
                ' True tells the caller that the window is on screen and that the server,
                ' database, queries, bar and title are stored. CaricaTabellaEsportazioneAsincrona
                ' reads all of these when it runs.
                ShowNoDialogConDati = True
            Else
                ' By this point the server, database, queries, bar and title already hold this
                ' call's values, even though the window is not shown and the function returns
                ' False.
                Call MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                ShowNoDialogConDati = False
            End If
        Else
            ' The request is refused while a load is running, because this method would overwrite
            ' the queries and the progress bar that the running load is still using.
            Call MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' This branch does not contact the database and changes none of the stored values,
            ' because every assignment comes after the in-progress test.
            ShowNoDialogConDati = False
        End If
    End Function
    '----------------------------------------------------------------------------------------------------
    'EVENTI FINESTRA ELENCO
    '----------------------------------------------------------------------------------------------------
    Public Overrides Sub EseguiLoad()
        '--------------------------------------------------------------------------------
        MyBase.EseguiLoad()
        '--------------------------------------------------------------------------------
        Me.Tag = TipoMDIChild.ELENCO_ESPORTA_ORGANIZZAZIONE
        '--------------------------------------------------------------------------------
        Call CalcolaDimensioniInizialiFinestra()
        '-----------------------------------------------------------------------------------
        GrigliaDatiVB.Visible = True
        ' Users cannot drag columns, so the displayed order stays the order in which
        ' AggiungiTestataTabellaEsportazione adds them.
        GrigliaDatiVB.AllowUserToOrderColumns = False
        '-----------------------------------------------------------------------------------
        GrigliaDatiVB.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Everything in this form runs on the UI thread, so this handler can only run while one of the
    ''' loading loops is inside Application.DoEvents. Each of those loops tests
    ''' SwRichiestaChiusuraForm immediately after its DoEvents call, so setting the flag here stops
    ''' the load at the next check.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        '--------------------------------------------------------------------------------
        MyBase.EseguiClosing(sender, e)
        '---------------------------------------------------------------------------------------------------
        SwRichiestaChiusuraForm = True
        '------------------------------------------------------------------------------------------
        ProgressBarCaricamentoDati.Value = 0
        ' The bar belongs to the caller, so it is reset and hidden here; otherwise it would stay
        ' visible after this window has closed.
        ProgressBarCaricamentoDati.Visible = False
    End Sub
#End Region

#Region "Dati"
    ''' <summary>
    ''' Builds the 53 grid columns, runs the load query asynchronously while showing the elapsed
    ''' time, and reads each record into the form fields before adding it as a row. It finishes by
    ''' resizing the columns and reporting the number of rows added. This method relies on
    ''' ShowNoDialogConDati having already stored the server, database, timeout, query and progress
    ''' bar. The in-progress flag is cleared again when the method ends.
    ''' </summary>
    Public Sub CaricaTabellaEsportazioneAsincrona()
        ' TimeOut_internal, NomeServer_internal and NomeDataBase_internal are the values stored by
        ' ShowNoDialogConDati.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The connection, command and reader here are separate from those of the count and local
        ' to this call. The count's reader and connection were closed before ShowNoDialogConDati
        ' returned normally.
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim LetturaSQL As SqlDataReader
        '
        Dim swErroreConnessione As Boolean
        ' This flag is set only when EndExecuteReader throws. It suppresses the completion message
        ' but not the column resizing or the final title. An exception caught inside the row loop
        ' does not set it, so in that case the completion message still follows the error message.
        Dim swErroreLetture As Boolean
        '
        Dim CountAdd As Long
        ' IndexColonna is reset to 0 at the start of each record and increased by one before each
        ' later read, so every read's position is fixed by its place in the sequence, from 0 to
        ' 61. CountAdd, declared just above, is still 0 at its first Mod 30 test after the header
        ' is built, so that test always pumps messages once.
        Dim IndexColonna As Integer
        '
        Dim Cronometro As New Stopwatch
        ' This holds the mm:ss text built from the stopwatch. It is rebuilt from scratch every
        ' time the title is refreshed, both in the wait loop and in the read loop.
        Dim MSSecondi As String = ""
        '
        Dim EseguireEvento As IAsyncResult
        '
        '------------------------------------------------------------------------------------------------------------------
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' The flag is set before any DoEvents call, so a second call that arrives through
            ' event handling while this load is running takes the Else branch and is refused.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            '-------------------------------------------------------------------------------------------
            'Inizializzazioni
            '-------------------------------------------------------------------------------------------
            GrigliaDatiVB.Rows.Clear()
            '-------------------------------------------------------------------------------------------
            'Popolo griglia risultati solo se il set ha effettivamente generato dei risultati
            '-------------------------------------------------------------------------------------------
            Call AggiungiTestataTabellaEsportazione()
            '---------------------------------------------------------------------------------------------------
            If CountAdd Mod 30 = 0 Then Application.DoEvents()
            '--------------------------------------------------------------------------------------
            ConnessioneSQL = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal)) '(3 sec se non connesso alla LAN)
            '-------------------------------------------------------------------------------------------
            Try
                ' If Open fails, none of the steps below run. The grid keeps only its header, and
                ' the in-progress flag is cleared at the end of the method.
                ConnessioneSQL.Open()
            Catch ex As Exception
                ' Only the connection flag is set here. The read flag stays False, but every step
                ' that tests it sits inside the branch this flag skips, so the method goes
                ' straight to its final steps.
                swErroreConnessione = True
                '
                Dim MsgErroreConnessione As String = ex.Message
                ' The title goes back to the stored base before the message appears, dropping the
                ' reading-in-progress suffix that ShowNoDialogConDati added.
                Text = TitoloFinestra_internal
                ' MsgBox is modal, but SwCaricamentoGrigliaDatiInEsecuzione_internal stays True
                ' while it is open. Either entry point called in the meantime is therefore
                ' refused.
                Call MsgBox(MsgErroreConnessione, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            '-------------------------------------------------------------------------------------------
            If Not swErroreConnessione Then
                ' No parameters are added to the command, so the query text stored by
                ' ShowNoDialogConDati must be complete as given. Its column order must match the
                ' read sequence below.
                ComandoSQL = New SqlCommand(StringaQuerySQL_internal, ConnessioneSQL)
                ' A CommandTimeout of 0 means the command has no time limit, so a long export is
                ' never cut off by a timeout. The wait loop below ends only when the command
                ' completes or the form is being closed.
                ComandoSQL.CommandTimeout = 0
                '-------------------------------------------------------------------------------------------
                Try
                    '(3 SEC SE L'ORGANIZZAZIONE E LA POSTAZIONE DI CARICO SONO COLLEGATE VIA WAN ANZICHè VIA LAN PER CUI MODIFICO QUESTO MODO DI LEGGERE LA QUERY CON UNA VERSIONE ASINCRONA
                    EseguireEvento = ComandoSQL.BeginExecuteReader()
                    '-------------------------------------------------------------------------------------------
                Catch ex As Exception
                    ' A query that cannot be started is reported here, and the rest of the load is
                    ' skipped.
                    swErroreConnessione = True
                    ' The connection is closed here because the later Close calls are all inside
                    ' the branch that this failure skips.
                    ConnessioneSQL.Close()
                    ' As in the Open failure, the title returns to the stored base before the
                    ' message is shown.
                    Text = TitoloFinestra_internal
                    Call MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                '--------------------------------------------------------------------------------------------------------------------------------
                If Not swErroreConnessione Then
                    ' This pump, run before the title change and the polling loop, lets pending
                    ' paint and input messages be handled before the wait begins.
                    Call Application.DoEvents()
                    ' The title shows that loading is in progress; the elapsed time is appended
                    ' inside the wait loop.
                    Text = My.Resources.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Resources.Caricamento_in_corso
                    '-------------------------------------------------------------------------------------------
                    'Avvio Timer
                    '-------------------------------------------------------------------------------------------
                    Cronometro.Start()
                    ' This holds the stopwatch reading at the last title refresh. Because it
                    ' starts at 0, the first refresh comes once 500 ms have passed. For example,
                    ' if the first refresh happens at 512 ms, the next comes at or after 1012 ms.
                    Dim UltimoAggiornamentoTitolo As Long = 0
                    '-------------------------------------------------------------------------------------------
                    While Not EseguireEvento.IsCompleted And Not SwRichiestaChiusuraForm
                        '-------------------------------------------------------------------------------------------
                        If Cronometro.ElapsedMilliseconds - UltimoAggiornamentoTitolo >= 500 Then 'ogni 1/2 secondi
                            ' The stored mark is the current reading, not the previous mark plus
                            ' 500. A slow pass therefore pushes later refreshes back instead of
                            ' letting them bunch up.
                            UltimoAggiornamentoTitolo = Cronometro.ElapsedMilliseconds
                            ' The elapsed time is shown as minutes and seconds. Right("00" & n, 2)
                            ' pads each part to two digits, so 7 becomes "007" and then "07",
                            ' while 12 becomes "0012" and then "12". Elapsed.Minutes only runs
                            ' from 0 to 59, so after 65 minutes the text reads 05 again. The title
                            ' is refreshed every 500 ms; DoEvents runs on every pass.
                            MSSecondi = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                            MSSecondi = MSSecondi & ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)
                            ' During the wait, the title is built from the two resource strings
                            ' and the elapsed time, not from the stored base title. The base comes
                            ' back only after the reading has finished.
                            Text = My.Resources.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & MSSecondi & ")" 'Aggiorno solo ogni 1/2 secondi altrimenti la finestra è sommersa di istanze costringendomi a fare altri application.doevents() che rallentano il caricamento
                        End If
                        ' During the wait, input and paint messages, including a close request,
                        ' are handled only here. EseguiClosing can therefore run only inside this
                        ' call, and the loop condition sees its flag on the next test.
                        Call Application.DoEvents()
                        ' The 10 ms sleep on each pass yields the UI thread, so the wait uses
                        ' little processor time. The loop still tests its condition roughly up to
                        ' a hundred times a second.
                        System.Threading.Thread.Sleep(10)
                        '-------------------------------------------------------------------------------------------
                    End While
                    '-------------------------------------------------------------------------------------------
                    If Not SwRichiestaChiusuraForm Then
                        ' This point is reached only when the query completed without a close
                        ' request. Errors raised by the server while running the load query
                        ' surface from EndExecuteReader.
                        Try
                            ' IsCompleted is already True when this runs, so the call does not
                            ' block.
                            LetturaSQL = ComandoSQL.EndExecuteReader(EseguireEvento)
                        Catch ex As Exception
                            ' After this message the method still closes the connection, resizes
                            ' the columns and sets the final title with a count of 0. Only the
                            ' completion message is left out.
                            swErroreLetture = True
                            '
                            Dim MsgErroreLetture As String = ex.Message
                            Call MsgBox(MsgErroreLetture, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        End Try
                        '-------------------------------------------------------------------------------------------
                        If Not swErroreLetture Then
                            ' An empty result skips the whole read loop and leaves the bar
                            ' untouched until the final step hides it. The reader is still closed,
                            ' and the final title reports 0 items, followed by the completion
                            ' message.
                            With LetturaSQL
                                '--------------------------------------------------------------------------------------------------------------------------------
                                If .HasRows Then 'se ho effettivamente generato dei risultati statici Then
                                    ' The counter starts from 0 for each load, because the grid
                                    ' was cleared at the start of the method.
                                    CountAdd = 0
                                    '------------------------------------------------------------------------
                                    ProgressBarCaricamentoDati.Visible = True
                                    ' The bar starts empty and becomes visible before the first
                                    ' row is added.
                                    ProgressBarCaricamentoDati.Value = CountAdd
                                    '------------------------------------------------------------------------
                                    Try
                                        ' Any exception raised while reading a row, such as a
                                        ' GetString or GetGuid on a NULL value or a type that does
                                        ' not match the getter, leaves this loop and goes to the
                                        ' Catch below. The rows added before the failing record
                                        ' stay in the grid.
                                        While Not SwRichiestaChiusuraForm AndAlso .Read
                                            '--------------------------------------------------------------------------------------
                                            If Not SwRichiestaChiusuraForm Then
                                                '-----------------------------------------------------------------------------------
                                                'Release cycles
                                                '-----------------------------------------------------------------------------------
                                                If CountAdd Mod 30 = 0 Then Application.DoEvents()
                                                '--------------------------------------------------------------------------------------
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' The saved count is written back into the bar's
                                                    ' Maximum on every row. The bar belongs to the
                                                    ' caller, so whatever Maximum it has been given
                                                    ' while DoEvents ran does not carry over into this
                                                    ' load's progress.
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ' Visible is restored together with Maximum, and
                                                    ' both are set on every row. Messages are pumped
                                                    ' only when CountAdd is a multiple of 30, that is,
                                                    ' before records 1, 31, 61 and so on. A close
                                                    ' request is therefore noticed within 30 rows, and
                                                    ' the record read after it is declined by
                                                    ' AggiungiRigaTabellaEsportazione.
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If
                                                '-------------------------------------------------------------------------------------------
                                                IndexColonna = 0
                                                '
                                                DescrizioneOrganizzazione = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' From here on every value is read by position, so
                                                ' the load query must return its columns in exactly
                                                ' this order: 0 organisation description, 1 area
                                                ' GUID, 2 to 6 area, site, building, floor and room
                                                ' descriptions, 7 workstation GUID, 8 to 12
                                                ' workstation description, phone, e-mail, associated
                                                ' domain user and workstation notes, 13 to 17
                                                ' hardware type, producer, model, part number and
                                                ' model notes, 18 to 25 the three cost-centre
                                                ' levels, contract, priority, coverage, supplier and
                                                ' support group, 26 to 32 the seven matching GUIDs,
                                                ' 33 to 37 document number, document date, warranty
                                                ' start, warranty months and hardware description,
                                                ' 38 and 39 the two flags, 40 to 61 the machine
                                                ' details ending with the notes. Adding, removing or
                                                ' moving a column in the query without changing this
                                                ' sequence shifts every later read onto the wrong
                                                ' column.
                                                SIDArea = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Microsoft.VisualBasic.Trim removes only leading
                                                ' and trailing spaces, so a fixed-width value padded
                                                ' by the server appears without its padding. For
                                                ' example, "A1   " becomes "A1". The same Trim is
                                                ' applied to every string read in this sequence.
                                                DescrizioneArea = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Site, building, floor and room are read even when
                                                ' SIDArea, already read at position 1, will lead the
                                                ' row builder to ignore them. The query must still
                                                ' supply a string at each of these positions.
                                                DescrizioneSito = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneBuilding = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizionePiano = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneRoom = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' This GUID is kept for the row builder, which uses
                                                ' it only when SIDArea equals GUID_SISTEMA. The
                                                ' workstation's own description follows at position
                                                ' 8.
                                                SIDPostazione = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The workstation description is shown under the
                                                ' same SIDArea rule as the five location columns,
                                                ' not under SIDPostazione.
                                                DescrizionePostazione = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Phone, e-mail and workstation notes use plain
                                                ' GetString. A NULL or non-text value at position 9,
                                                ' 10 or 12 therefore sends the whole loop to the
                                                ' outer Catch, and only position 11 has a guard of
                                                ' its own.
                                                Telefono = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                EMail = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                Try
                                                    ' This read has its own Try, so a failure at this
                                                    ' position leaves the value empty and the row is
                                                    ' still added. IndexColonna still advances by one
                                                    ' afterwards, so the reads that follow assume this
                                                    ' position exists in the result either way.
                                                    UtenteDominioAssociato = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                Catch ex As Exception
                                                    UtenteDominioAssociato = "" 'colonna non presente, il write dovuto alle modifiche ha avuto successo ma la fase di upgradesql è stata interrotta, non è quindi ancora gestita la modifica della tabella 
                                                End Try
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                NotePostazione = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The descriptions at positions 13 to 25 are always
                                                ' read, while the GUIDs that decide whether they are
                                                ' shown come later, at 26 to 32. The display
                                                ' decision therefore cannot be made while reading,
                                                ' and it is left to the row builder.
                                                DescrizioneTipoHardware = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneProduttore = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneModello = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Part number and model notes, at positions 16 and
                                                ' 17, have no GUID test and always reach the grid.
                                                PartNumber = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                NoteModello = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The three cost-centre descriptions at positions 18
                                                ' to 20 are always read. The single GUID that
                                                ' controls all three is read only later, at 27.
                                                DescrizioneCentroCosto = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneCentroSubCosto = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneCentroSubSubCosto = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Contract, priority, coverage, supplier and support
                                                ' group, at positions 21 to 25, line up one for one,
                                                ' in the same order, with their GUIDs at positions
                                                ' 28 to 32.
                                                DescrizioneContratto = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizionePriorità = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneCopertura = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneFornitore = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DescrizioneGruppoSupporto = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The seven GUIDs at positions 26 to 32 decide in
                                                ' AggiungiRigaTabellaEsportazione whether the
                                                ' matching descriptions are shown or left empty.
                                                SIDTipoHardware = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Each GUID read here is used only to decide whether
                                                ' its description cell is written. None of them is
                                                ' shown in the grid.
                                                SIDCentroCosto = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                SIDContratto = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                SIDPriorità = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                SIDCopertura = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                SIDFornitore = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                SIDGruppoSupporto = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetString does not convert from other types, so
                                                ' the document number must arrive as text even if it
                                                ' holds only digits.
                                                NumeroBolla = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetDateTime requires a date or datetime column. A
                                                ' value equal to ModuloInizio.DATA_DUMMY is read
                                                ' normally here, and the matching cell is then left
                                                ' empty.
                                                DataBolla = .GetDateTime(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The warranty start is read like the document date
                                                ' and is subject to the same DATA_DUMMY test when it
                                                ' is written.
                                                DataDecorrenzaGaranzia = .GetDateTime(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetByte does not convert from other types, so this
                                                ' column must be a tinyint, which limits it to the
                                                ' range 0 to 255.
                                                DurataGaranziaMesi = .GetByte(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Position 37 sits between the warranty length and
                                                ' the two flags. Its value is written to the grid
                                                ' with no condition.
                                                DescrizioneHardware = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetBoolean requires a bit column.
                                                AttivaAssistenzaHardware = .GetBoolean(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The flags stay Boolean in the fields. They are
                                                ' turned into 1 or 0 only when the row builder
                                                ' writes the cells.
                                                AttivaAggiornamentoAutomatico = .GetBoolean(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Positions 40 to 61 carry the machine details,
                                                ' starting here with the NetBIOS name.
                                                NomeNetBIOS = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                LoginUtente = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                NomeUtente = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                DominioWorkgroup = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The operating system name, version, service pack
                                                ' and language, at positions 44 to 47, are all read
                                                ' as strings. Version numbers must therefore arrive
                                                ' as text.
                                                NomeSistemaOperativo = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                VersioneSistemaOperativo = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ServicePackSistemaOperativo = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                LinguaSistemaOperativo = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetInt64 requires a bigint column.
                                                RAM = .GetInt64(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                TipoCPU = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetByte requires a tinyint column.
                                                NumeroCPU = .GetByte(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetInt16 requires a smallint column, so the value
                                                ' is at most 32767 before it is widened into the
                                                ' Integer field.
                                                VelocitàCPU = .GetInt16(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' The MAC, IPv4 and IPv6 addresses, at positions 52
                                                ' to 54, are strings and are shown as stored, with
                                                ' only their outer spaces trimmed.
                                                IndirizzoMAC = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                IndirizzoIPv4 = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                IndirizzoIPv6 = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Matricola is read at position 55, before
                                                ' SerialNumber at 56, even though the grid shows the
                                                ' serial-number column first.
                                                Matricola = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                SerialNumber = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' GetGuid requires a uniqueidentifier column.
                                                ' ModuloInizio.GUID_NULLO is later shown as an empty
                                                ' cell.
                                                UUID = .GetGuid(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                VersioneBIOS = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' This is the third and last date read. As at the
                                                ' other two dates, a NULL here raises the exception
                                                ' that ends the read loop.
                                                DataBIOS = .GetDateTime(IndexColonna)
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                PasswordBIOS = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '--------------------------------------------------------------------------------------
                                                IndexColonna += 1
                                                ' Index 61 is the last column read, so the query
                                                ' must return at least 62 columns. Any columns
                                                ' beyond that are ignored.
                                                Note = Microsoft.VisualBasic.Trim(.GetString(IndexColonna))
                                                '-------------------------------------------------------------------------------------------
                                                'Aggiungo Riga
                                                '-------------------------------------------------------------------------------------------
                                                Call AggiungiRigaTabellaEsportazione()
                                                '--------------------------------------------------------------------------------------
                                                CountAdd += 1
                                                '--------------------------------------------------------------------------------------
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' The bar's Value may not exceed its Maximum, so
                                                    ' when the query returns more rows than the count
                                                    ' query reported, the bar and the elapsed time in
                                                    ' the title stop updating at the counted total. For
                                                    ' example, with a count of 1000 and 1003 rows read,
                                                    ' the bar stays at 1000 while the last three rows
                                                    ' are still added.
                                                    If CountAdd <= ProgressBarCaricamentoDati.Maximum Then
                                                        ' CountAdd is a Long, but at this point it is no
                                                        ' larger than Maximum, so the conversion to the
                                                        ' Integer Value always fits.
                                                        ProgressBarCaricamentoDati.Value = CountAdd
                                                        '-----------------------------------------------------------------------------------
                                                        MSSecondi = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                                        ' The stopwatch has been running since the wait for
                                                        ' the query began. The time shown here therefore
                                                        ' covers both the query and the reading done so far.
                                                        MSSecondi = MSSecondi & ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)
                                                        ' Unlike the wait loop, this refresh has no 500 ms
                                                        ' limit. It runs after every added row whose count
                                                        ' is still within Maximum.
                                                        Text = My.Resources.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & MSSecondi & ")"
                                                    End If 'If CountAdd <= ProgressBarCaricamentoDati.Maximum Then
                                                End If 'If Not SwRichiestaChiusuraForm Then
                                                '-------------------------------------------------------------------------------------------
                                            End If 'If Not SwRichiestaChiusuraForm Then
                                        End While '.Read
                                    Catch ex As Exception
                                        ' After this message the finishing steps below still run,
                                        ' so the title shows the number of rows added before the
                                        ' error.
                                        Call MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    End Try
                                End If 'If .HasRows Then 'se ho effettivamente generato dei risultati statici Then
                                '
                                If SwRichiestaChiusuraForm Then ComandoSQL.Cancel()
                                ' When a close has been requested, Cancel is called before Close,
                                ' so the server stops sending the rest of the result instead of
                                ' Close reading through it. Without a close request, Close runs
                                ' alone after the last row.
                                .Close()
                            End With 'With LetturaSQL
                        End If 'If Not swErroreLetture Then
                        '
                        ConnessioneSQL.Close()
                        '-------------------------------------------------------------------------------------------
                        Text = TitoloFinestra_internal & " (...... " & My.Resources.Resources.Impostazione_colonne & ")"
                        '-------------------------------------------------------------------------------------------
                        Call Application.DoEvents()
                        '-------------------------------------------------------------------------------------------
                        If Not SwRichiestaChiusuraForm Then
                            '-------------------------------------------------------------------------------------------
                            'Adatto grandezza colonne
                            '-------------------------------------------------------------------------------------------
                            GrigliaDatiVB.AutoResizeColumns()
                            '-------------------------------------------------------------------------------------------
                            ProgressBarCaricamentoDati.Visible = False
                            '-------------------------------------------------------------------------------------------
                            Text = TitoloFinestra_internal & " (" & CountAdd & " " & My.Resources.Resources.Elementi.ToLower & ")"
                            '-------------------------------------------------------------------------------------------
                            If Not swErroreLetture Then Call MsgBox(My.Resources.Resources.Il_processo_di_esportazione_dei_dati_è_terminato, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
                        End If
                    Else
                        ' This branch runs when the wait loop ended because of a close request,
                        ' whether the query had finished or was still running. No reader is
                        ' opened, and Cancel stops the command before the connection closes.
                        ComandoSQL.Cancel()
                        ConnessioneSQL.Close()
                    End If 'If Not SwRichiestaChiusuraForm Then
                End If 'If Not swErroreConnessione Then
            End If 'If Not swErroreConnessione Then
            '-------------------------------------------------------------------------------------------
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
            ' Stopping the stopwatch has no effect on the rows or the title, which were already
            ' written above.
            Cronometro.Stop()
        Else
            ' The form that is already loading keeps its current query.
            Call MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If 'If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
    End Sub
#End Region

#Region "Dati"
    ''' <summary>
    ''' Rebuilds the grid with 53 columns, and the order of the Add calls is the order the columns
    ''' appear on screen. Columns.Clear must come before the Adds, because adding a column instance
    ''' that already belongs to the grid raises an exception on a second load.
    ''' </summary>
    Private Sub AggiungiTestataTabellaEsportazione()
        '----------------------------------------------------------------------------------------------------
        'IMPOSTAZIONE COLONNE
        '----------------------------------------------------------------------------------------------------
        GrigliaDatiVB.Rows.Clear()
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Clear()
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneOrganizzazione.ValueType = GetType(String) '(string)
        ' FontStyle.Regular has the value 0, so OR-ing it keeps the grid font's own style
        ' unchanged. For example, Bold (1) Or Regular (0) is still Bold.
        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' An empty Format shows the cell value without a format string. Only three columns set
        ' one: the document date, the warranty start and the BIOS date.
        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
        ' Every column uses MiddleLeft, numeric and date columns included, so all cells line up on
        ' the left.
        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' HeaderText comes from the localised resources, while Name, set next, is a fixed
        ' identifier. The two can differ, as in the RAM and CPU speed headers, which add a unit to
        ' the resource text.
        ColonnaDescrizioneOrganizzazione.HeaderText = My.Resources.Resources.Organizzazione
        ColonnaDescrizioneOrganizzazione.Name = "DescrizioneOrganizzazione"
        ' Each column object is reused, so every property is set again on each load. No property
        ' set here keeps a value from the previous load.
        ColonnaDescrizioneOrganizzazione.Visible = True
        ' NotSet makes the column use the grid's AutoSizeColumnsMode instead of a mode of its own.
        ' Widths are then adjusted by the AutoResizeColumns calls in the row builder and at the
        ' end of the load.
        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort mode lets a click on the header sort the grid by this column.
        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneArea.ValueType = GetType(String) '(string)
        ' Each block from here repeats the same nine settings for its column, and only ValueType,
        ' Format, HeaderText and Name vary. A new column needs the full set, a matching value
        ' field and read, and an Add call placed where it should appear on screen.
        ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
        ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneArea.HeaderText = My.Resources.Resources.Area
        ColonnaDescrizioneArea.Name = "DescrizioneArea"
        ColonnaDescrizioneArea.Visible = True
        ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneSito.ValueType = GetType(String) '(string)
        ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
        ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneSito.HeaderText = My.Resources.Resources.Sito
        ColonnaDescrizioneSito.Name = "DescrizioneSito"
        ColonnaDescrizioneSito.Visible = True
        ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneBuilding.ValueType = GetType(String) '(string)
        ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
        ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneBuilding.HeaderText = My.Resources.Resources.Building
        ColonnaDescrizioneBuilding.Name = "DescrizioneBuilding"
        ColonnaDescrizioneBuilding.Visible = True
        ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)
        '---------------------------------------------------------------------------------
        ColonnaDescrizionePiano.ValueType = GetType(String) '(string)
        ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
        ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePiano.HeaderText = My.Resources.Resources.Piano
        ColonnaDescrizionePiano.Name = "DescrizionePiano"
        ColonnaDescrizionePiano.Visible = True
        ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneRoom.ValueType = GetType(String) '(string)
        ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
        ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneRoom.HeaderText = My.Resources.Resources.Room
        ColonnaDescrizioneRoom.Name = "DescrizioneRoom"
        ColonnaDescrizioneRoom.Visible = True
        ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)
        '---------------------------------------------------------------------------------
        ColonnaDescrizionePostazione.ValueType = GetType(String) '(string)
        ' This column closes the group of six location columns that the row builder fills under
        ' the SIDArea rule.
        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePostazione.HeaderText = My.Resources.Resources.Postazione
        ColonnaDescrizionePostazione.Name = "DescrizionePostazione"
        ColonnaDescrizionePostazione.Visible = True
        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)
        '---------------------------------------------------------------------------------
        ColonnaPostazioneTelefono.ValueType = GetType(String) '(string)
        ColonnaPostazioneTelefono.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneTelefono.DefaultCellStyle.Format = ""
        ColonnaPostazioneTelefono.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneTelefono.HeaderText = My.Resources.Resources.Telefono
        ColonnaPostazioneTelefono.Name = "PostazioneTelefono"
        ColonnaPostazioneTelefono.Visible = True
        ColonnaPostazioneTelefono.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneTelefono.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefono)
        '---------------------------------------------------------------------------------
        ColonnaPostazioneEMail.ValueType = GetType(String) '(string)
        ColonnaPostazioneEMail.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneEMail.DefaultCellStyle.Format = ""
        ColonnaPostazioneEMail.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneEMail.HeaderText = My.Resources.Resources.eMail
        ColonnaPostazioneEMail.Name = "PostazioneEMail"
        ColonnaPostazioneEMail.Visible = True
        ColonnaPostazioneEMail.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneEMail.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneEMail)
        '---------------------------------------------------------------------------------
        ColonnaPostazioneUtenteDominioAssociato.ValueType = GetType(String) '(string)
        ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Format = ""
        ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneUtenteDominioAssociato.HeaderText = My.Resources.Resources.Utente_associato
        ColonnaPostazioneUtenteDominioAssociato.Name = "UtenteDominioAssociato"
        ColonnaPostazioneUtenteDominioAssociato.Visible = True
        ColonnaPostazioneUtenteDominioAssociato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneUtenteDominioAssociato.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneUtenteDominioAssociato)
        '---------------------------------------------------------------------------------
        ColonnaPostazioneNotePostazione.ValueType = GetType(String) '(string)
        ColonnaPostazioneNotePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazioneNotePostazione.DefaultCellStyle.Format = ""
        ColonnaPostazioneNotePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPostazioneNotePostazione.HeaderText = My.Resources.Resources.Note_postazione
        ColonnaPostazioneNotePostazione.Name = "NotePostazione"
        ColonnaPostazioneNotePostazione.Visible = True
        ColonnaPostazioneNotePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazioneNotePostazione.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaPostazioneNotePostazione)
        '----------------------------------------------------------------------------------------------------
        ColonnaDescrizioneTipoHardware.ValueType = GetType(String) '(string)
        ' The hardware group starts here. Its five columns follow the read positions 13 to 17 in
        ' order.
        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneTipoHardware.HeaderText = My.Resources.Resources.Tipo
        ColonnaDescrizioneTipoHardware.Name = "DescrizioneTipoHardware"
        ColonnaDescrizioneTipoHardware.Visible = True
        ColonnaDescrizioneTipoHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneTipoHardware.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneProduttore.ValueType = GetType(String) '(string)
        ColonnaDescrizioneProduttore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneProduttore.DefaultCellStyle.Format = ""
        ColonnaDescrizioneProduttore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneProduttore.HeaderText = My.Resources.Resources.Produttore
        ColonnaDescrizioneProduttore.Name = "DescrizioneProduttore"
        ColonnaDescrizioneProduttore.Visible = True
        ColonnaDescrizioneProduttore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneProduttore.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttore)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneModello.ValueType = GetType(String) '(string)
        ColonnaDescrizioneModello.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneModello.DefaultCellStyle.Format = ""
        ColonnaDescrizioneModello.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneModello.HeaderText = My.Resources.Resources.Modello
        ColonnaDescrizioneModello.Name = "DescrizioneModello"
        ColonnaDescrizioneModello.Visible = True
        ColonnaDescrizioneModello.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneModello.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModello)
        '---------------------------------------------------------------------------------
        ColonnaPartNumber.ValueType = GetType(String) '(string)
        ColonnaPartNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPartNumber.DefaultCellStyle.Format = ""
        ColonnaPartNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPartNumber.HeaderText = My.Resources.Resources.Part_number
        ColonnaPartNumber.Name = "PartNumber"
        ColonnaPartNumber.Visible = True
        ColonnaPartNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPartNumber.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaPartNumber)
        '---------------------------------------------------------------------------------
        ColonnaNoteModello.ValueType = GetType(String) '(string)
        ColonnaNoteModello.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNoteModello.DefaultCellStyle.Format = ""
        ColonnaNoteModello.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNoteModello.HeaderText = My.Resources.Resources.Note_modello
        ColonnaNoteModello.Name = "NoteModello"
        ColonnaNoteModello.Visible = True
        ColonnaNoteModello.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNoteModello.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaNoteModello)
        '----------------------------------------------------------------------------------------------------
        ColonnaDescrizioneCentroCosto.ValueType = GetType(String) '(string)
        ' The cost-centre group starts here. Its three levels come from positions 18 to 20 and
        ' share one display condition.
        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneCentroCosto.HeaderText = My.Resources.Resources.Centro_costo
        ColonnaDescrizioneCentroCosto.Name = "DescrizioneCentroCosto"
        ColonnaDescrizioneCentroCosto.Visible = True
        ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneCentroSubCosto.ValueType = GetType(String) '(string)
        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneCentroSubCosto.HeaderText = My.Resources.Resources.Sub_costo
        ColonnaDescrizioneCentroSubCosto.Name = "DescrizioneCentroSubCosto"
        ColonnaDescrizioneCentroSubCosto.Visible = True
        ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneCentroSubSubCosto.ValueType = GetType(String) '(string)
        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneCentroSubSubCosto.HeaderText = My.Resources.Resources.Sub_sub_costo
        ColonnaDescrizioneCentroSubSubCosto.Name = "DescrizioneCentroSubSubCosto"
        ColonnaDescrizioneCentroSubSubCosto.Visible = True
        ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)

        '----------------------------------------------------------------------------------------------------
        ColonnaDescrizioneContratto.ValueType = GetType(String) '(string)
        ' The five columns from contract to support group each have their own GUID test in the row
        ' builder.
        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneContratto.HeaderText = My.Resources.Resources.Contratto
        ColonnaDescrizioneContratto.Name = "DescrizioneContratto"
        ColonnaDescrizioneContratto.Visible = True
        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)
        '---------------------------------------------------------------------------------
        ColonnaDescrizionePriorità.ValueType = GetType(String) '(string)
        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePriorità.HeaderText = My.Resources.Resources.Priorità
        ColonnaDescrizionePriorità.Name = "DescrizionePriorità"
        ColonnaDescrizionePriorità.Visible = True
        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneCopertura.ValueType = GetType(String) '(string)
        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneCopertura.HeaderText = My.Resources.Resources.Copertura
        ColonnaDescrizioneCopertura.Name = "DescrizioneCopertura"
        ColonnaDescrizioneCopertura.Visible = True
        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneFornitore.ValueType = GetType(String) '(string)
        ColonnaDescrizioneFornitore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneFornitore.DefaultCellStyle.Format = ""
        ColonnaDescrizioneFornitore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneFornitore.HeaderText = My.Resources.Resources.Fornitore
        ColonnaDescrizioneFornitore.Name = "DescrizioneFornitore"
        ColonnaDescrizioneFornitore.Visible = True
        ColonnaDescrizioneFornitore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneFornitore.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore)
        '---------------------------------------------------------------------------------
        ColonnaDescrizioneGruppoSupporto.ValueType = GetType(String) '(string)
        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneGruppoSupporto.HeaderText = My.Resources.Resources.Gruppo_supporto
        ColonnaDescrizioneGruppoSupporto.Name = "DescrizioneGruppoSupporto"
        ColonnaDescrizioneGruppoSupporto.Visible = True
        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)
        '---------------------------------------------------------------------------------
        ColonnaNumeroBolla.ValueType = GetType(String) '(string)
        ColonnaNumeroBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNumeroBolla.DefaultCellStyle.Format = ""
        ColonnaNumeroBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNumeroBolla.HeaderText = My.Resources.Resources.Documento_contabile
        ColonnaNumeroBolla.Name = "NumeroBolla"
        ColonnaNumeroBolla.Visible = True
        ColonnaNumeroBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroBolla.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)
        '---------------------------------------------------------------------------------
        ColonnaDataBolla.ValueType = GetType(Date) '(Date)
        ' This column's ValueType is Date, so the cell holds the Date written by the row builder.
        ' The dd/MM/yyyy format set below is applied to that value for display.
        ColonnaDataBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' The format applies to Date values. For example, 5 March 2021 is shown as 05/03/2021.
        ColonnaDataBolla.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaDataBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDataBolla.HeaderText = My.Resources.Resources.Data_documento
        ColonnaDataBolla.Name = "DataBolla"
        ColonnaDataBolla.Visible = True
        ColonnaDataBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataBolla.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDataBolla)
        '---------------------------------------------------------------------------------
        ColonnaDataDecorrenzaGaranzia.ValueType = GetType(String) '(string)
        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDataDecorrenzaGaranzia.HeaderText = My.Resources.Resources.Decorrenza_garanzia
        ColonnaDataDecorrenzaGaranzia.Name = "DataDecorrenzaGaranzia"
        ColonnaDataDecorrenzaGaranzia.Visible = True
        ColonnaDataDecorrenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataDecorrenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)
        '---------------------------------------------------------------------------------
        ColonnaDurataGaranziaMesi.ValueType = GetType(Integer) '(Integer)
        ' The cell receives the Byte value read from the query.
        ColonnaDurataGaranziaMesi.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' No format string is set, so the month count appears as a plain number, such as 24.
        ColonnaDurataGaranziaMesi.DefaultCellStyle.Format = ""
        ColonnaDurataGaranziaMesi.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDurataGaranziaMesi.HeaderText = My.Resources.Resources.Durata_mesi
        ColonnaDurataGaranziaMesi.Name = "DurataGaranziaMesi"
        ColonnaDurataGaranziaMesi.Visible = True
        ColonnaDurataGaranziaMesi.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDurataGaranziaMesi.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)
        '----------------------------------------------------------------------------------------------------
        ColonnaDescrizioneHardware.ValueType = GetType(String) '(string)
        ' The hardware description is the last column before the two flag columns.
        ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneHardware.HeaderText = My.Resources.Resources.Descrizione_hardware
        ColonnaDescrizioneHardware.Name = "DescrizioneHardware"
        ColonnaDescrizioneHardware.Visible = True
        ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)
        '----------------------------------------------------------------------------------------------------
        ColonnaAttivaAssistenzaHardware.ValueType = GetType(Boolean) '(Boolean)
        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Format = ""
        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaAttivaAssistenzaHardware.HeaderText = My.Resources.Resources.Assistenza
        ColonnaAttivaAssistenzaHardware.Name = "AttivaAssistenzaHardware"
        ColonnaAttivaAssistenzaHardware.Visible = True
        ColonnaAttivaAssistenzaHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaAttivaAssistenzaHardware.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenzaHardware)
        '---------------------------------------------------------------------------------
        ColonnaAttivaAggiornamentoAutomatico.ValueType = GetType(Boolean) '(Boolean)
        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = ""
        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaAttivaAggiornamentoAutomatico.HeaderText = My.Resources.Resources.Aggiornamento
        ColonnaAttivaAggiornamentoAutomatico.Name = "AttivaAggiornamentoAutomatico"
        ColonnaAttivaAggiornamentoAutomatico.Visible = True
        ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaAttivaAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)
        '----------------------------------------------------------------------------------------------------
        ColonnaNomeNetBIOS.ValueType = GetType(String) '(string)
        ' The machine group starts here with the NetBIOS name and runs to the notes column.
        ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeNetBIOS.DefaultCellStyle.Format = ""
        ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeNetBIOS.HeaderText = My.Resources.Resources.Nome_NetBIOS
        ColonnaNomeNetBIOS.Name = "NomeNetBIOS"
        ColonnaNomeNetBIOS.Visible = True
        ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)
        '---------------------------------------------------------------------------------
        ColonnaLoginUtente.ValueType = GetType(String) '(string)
        ColonnaLoginUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaLoginUtente.DefaultCellStyle.Format = ""
        ColonnaLoginUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaLoginUtente.HeaderText = My.Resources.Resources.Login_utente
        ColonnaLoginUtente.Name = "LoginUtente"
        ColonnaLoginUtente.Visible = True
        ColonnaLoginUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaLoginUtente.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)
        '---------------------------------------------------------------------------------
        ColonnaNomeUtente.ValueType = GetType(String) '(string)
        ColonnaNomeUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeUtente.DefaultCellStyle.Format = ""
        ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeUtente.HeaderText = My.Resources.Resources.Descrizione_utente
        ColonnaNomeUtente.Name = "NomeUtente"
        ColonnaNomeUtente.Visible = True
        ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)
        '---------------------------------------------------------------------------------
        ColonnaDominioWorkgroup.ValueType = GetType(String) '(string)
        ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
        ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDominioWorkgroup.HeaderText = My.Resources.Resources.Dominio_Workgroup
        ColonnaDominioWorkgroup.Name = "DominioWorkgroup"
        ColonnaDominioWorkgroup.Visible = True
        ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)
        '----------------------------------------------------------------------------------------------------
        ColonnaNomeSistemaOperativo.ValueType = GetType(String) '(string)
        ' The four operating-system columns come from the text values read at positions 44 to 47.
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeSistemaOperativo.HeaderText = My.Resources.Resources.Sistema_operativo
        ColonnaNomeSistemaOperativo.Name = "NomeSistemaOperativo"
        ColonnaNomeSistemaOperativo.Visible = True
        ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)
        '---------------------------------------------------------------------------------
        ColonnaVersioneSistemaOperativo.ValueType = GetType(String) '(string)
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaVersioneSistemaOperativo.HeaderText = My.Resources.Resources.Versione
        ColonnaVersioneSistemaOperativo.Name = "VersioneSistemaOperativo"
        ColonnaVersioneSistemaOperativo.Visible = True
        ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)
        '---------------------------------------------------------------------------------
        ColonnaServicePackSistemaOperativo.ValueType = GetType(String) '(string)
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaServicePackSistemaOperativo.HeaderText = My.Resources.Resources.Service_Pack
        ColonnaServicePackSistemaOperativo.Name = "ServicePackSistemaOperativo"
        ColonnaServicePackSistemaOperativo.Visible = True
        ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)
        '---------------------------------------------------------------------------------
        ColonnaLinguaSistemaOperativo.ValueType = GetType(String) '(string)
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaLinguaSistemaOperativo.HeaderText = My.Resources.Resources.Lingua
        ColonnaLinguaSistemaOperativo.Name = "LinguaSistemaOperativo"
        ColonnaLinguaSistemaOperativo.Visible = True
        ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)
        '----------------------------------------------------------------------------------------------------
        ColonnaRAM.ValueType = GetType(Long) '(long)
        ' The type is Long, matching the Long field filled by GetInt64.
        ColonnaRAM.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaRAM.DefaultCellStyle.Format = ""
        ColonnaRAM.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The value is shown exactly as read, with no unit conversion; only this header marks it
        ' as bytes.
        ColonnaRAM.HeaderText = My.Resources.Resources.Memoria & " (bytes)"
        ColonnaRAM.Name = "RAM"
        ColonnaRAM.Visible = True
        ColonnaRAM.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaRAM.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaRAM)
        '---------------------------------------------------------------------------------
        ColonnaTipoCPU.ValueType = GetType(String) '(string)
        ColonnaTipoCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoCPU.DefaultCellStyle.Format = ""
        ColonnaTipoCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoCPU.HeaderText = My.Resources.Resources.Tipo_CPU
        ColonnaTipoCPU.Name = "TipoCPU"
        ColonnaTipoCPU.Visible = True
        ColonnaTipoCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoCPU.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)
        '---------------------------------------------------------------------------------
        ColonnaNumeroCPU.ValueType = GetType(Byte) '(byte)
        ' The type is Byte, matching the field filled by GetByte, so values range from 0 to 255.
        ColonnaNumeroCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNumeroCPU.DefaultCellStyle.Format = ""
        ColonnaNumeroCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNumeroCPU.HeaderText = My.Resources.Resources.Numero_CPU
        ColonnaNumeroCPU.Name = "NumeroCPU"
        ColonnaNumeroCPU.Visible = True
        ColonnaNumeroCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroCPU.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)
        '---------------------------------------------------------------------------------
        ColonnaVelocitàCPU.ValueType = GetType(Integer) '(Integer)
        ' The type is Integer, matching the field that receives the widened smallint.
        ColonnaVelocitàCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaVelocitàCPU.DefaultCellStyle.Format = ""
        ColonnaVelocitàCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The value is shown exactly as read; only this header marks it as MHz.
        ColonnaVelocitàCPU.HeaderText = My.Resources.Resources.Velocità & " (mhz)"
        ColonnaVelocitàCPU.Name = "VelocitàCPU"
        ColonnaVelocitàCPU.Visible = True
        ColonnaVelocitàCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVelocitàCPU.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)
        '---------------------------------------------------------------------------------
        ColonnaIndirizzoMAC.ValueType = GetType(String) '(string)
        ' The three address columns are plain text columns and show the values as stored.
        ColonnaIndirizzoMAC.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIndirizzoMAC.DefaultCellStyle.Format = ""
        ColonnaIndirizzoMAC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaIndirizzoMAC.HeaderText = My.Resources.Resources.Indirizzo_MAC
        ColonnaIndirizzoMAC.Name = "IndirizzoMAC"
        ColonnaIndirizzoMAC.Visible = True
        ColonnaIndirizzoMAC.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIndirizzoMAC.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoMAC)
        '---------------------------------------------------------------------------------
        ColonnaIndirizzoIPv4.ValueType = GetType(String) '(string)
        ColonnaIndirizzoIPv4.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIndirizzoIPv4.DefaultCellStyle.Format = ""
        ColonnaIndirizzoIPv4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaIndirizzoIPv4.HeaderText = My.Resources.Resources.Indirizzo_IPv4
        ColonnaIndirizzoIPv4.Name = "IndirizzoIPv4"
        ColonnaIndirizzoIPv4.Visible = True
        ColonnaIndirizzoIPv4.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIndirizzoIPv4.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv4)
        '---------------------------------------------------------------------------------
        ColonnaIndirizzoIPv6.ValueType = GetType(String) '(string)
        ColonnaIndirizzoIPv6.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIndirizzoIPv6.DefaultCellStyle.Format = ""
        ColonnaIndirizzoIPv6.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaIndirizzoIPv6.HeaderText = My.Resources.Resources.Indirizzo_IPv6
        ColonnaIndirizzoIPv6.Name = "IndirizzoIPv6"
        ColonnaIndirizzoIPv6.Visible = True
        ColonnaIndirizzoIPv6.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIndirizzoIPv6.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv6)
        '---------------------------------------------------------------------------------
        ColonnaSerialNumber.ValueType = GetType(String) '(string)
        ' The serial-number column is added before Matricola, the reverse of the read order. Its
        ' screen position is decided only by this Add order.
        ColonnaSerialNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSerialNumber.DefaultCellStyle.Format = ""
        ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaSerialNumber.HeaderText = My.Resources.Resources.Serial_number
        ColonnaSerialNumber.Name = "SerialNumber"
        ColonnaSerialNumber.Visible = True
        ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)
        '---------------------------------------------------------------------------------
        ColonnaMatricola.ValueType = GetType(String) '(string)
        ColonnaMatricola.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaMatricola.DefaultCellStyle.Format = ""
        ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaMatricola.HeaderText = My.Resources.Resources.Matricola
        ColonnaMatricola.Name = "Matricola"
        ColonnaMatricola.Visible = True
        ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaMatricola)
        '---------------------------------------------------------------------------------
        ColonnaUUID.ValueType = GetType(String) '(string)
        ' The type is String because the row builder writes UUID.ToString rather than the Guid
        ' itself.
        ColonnaUUID.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaUUID.DefaultCellStyle.Format = ""
        ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaUUID.HeaderText = My.Resources.Resources.UUID
        ColonnaUUID.Name = "UUID"
        ColonnaUUID.Visible = True
        ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaUUID)
        '---------------------------------------------------------------------------------
        ColonnaVersioneBIOS.ValueType = GetType(String) '(string)
        ColonnaVersioneBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaVersioneBIOS.DefaultCellStyle.Format = ""
        ColonnaVersioneBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaVersioneBIOS.HeaderText = My.Resources.Resources.Versione_BIOS
        ColonnaVersioneBIOS.Name = "VersioneBIOS"
        ColonnaVersioneBIOS.Visible = True
        ColonnaVersioneBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVersioneBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)
        '---------------------------------------------------------------------------------
        ColonnaDataBIOS.ValueType = GetType(Date) '(Date)
        ColonnaDataBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' This uses the same dd/MM/yyyy display as the document date. Cells whose value equals
        ' DATA_DUMMY stay empty.
        ColonnaDataBIOS.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaDataBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDataBIOS.HeaderText = My.Resources.Resources.Data_BIOS
        ColonnaDataBIOS.Name = "DataBIOS"
        ColonnaDataBIOS.Visible = True
        ColonnaDataBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)
        '---------------------------------------------------------------------------------
        ColonnaPasswordBIOS.ValueType = GetType(String) '(string)
        ColonnaPasswordBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPasswordBIOS.DefaultCellStyle.Format = ""
        ColonnaPasswordBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaPasswordBIOS.HeaderText = My.Resources.Resources.Password_BIOS
        ColonnaPasswordBIOS.Name = "PasswordBIOS"
        ColonnaPasswordBIOS.Visible = True
        ColonnaPasswordBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPasswordBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)
        '----------------------------------------------------------------------------------------------------
        ColonnaNote.ValueType = GetType(String) '(string)
        ' The notes column is added last, so it sits at the right edge of the grid.
        ColonnaNote.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNote.DefaultCellStyle.Format = ""
        ColonnaNote.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNote.HeaderText = My.Resources.Resources.Note
        ColonnaNote.Name = "Note"
        ColonnaNote.Visible = True
        ColonnaNote.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNote.SortMode = DataGridViewColumnSortMode.Automatic
        '---------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Add(ColonnaNote)
    End Sub
    ''' <summary>
    ''' Adds one grid row from the form fields filled by the read loop. It does nothing once a close
    ''' has been requested. Cells are located through each column's Index, so the header for the
    ''' current load must already have been built.
    ''' </summary>
    Private Sub AggiungiRigaTabellaEsportazione()
        ' When a close request arrives during the DoEvents at the top of the read loop, that
        ' record is still read, but this test keeps it out of the grid.
        If Not SwRichiestaChiusuraForm Then
            ' One cell variable is reused for every column in turn. After its last assignment it
            ' still refers to the notes cell, whose OwningRow the final resize test uses to find
            ' the new row's index.
            Dim CellaGriglia As DataGridViewCell
            ' Rows.Add() returns the index of the new row, and all the cells below are written
            ' through that index.
            Dim IndiceRigaAppenaAggiunta As Integer = GrigliaDatiVB.Rows.Add()
            '-------------------------------------------------------------------------------------------
            'Inserisco radice ORGANIZZAZIONE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneOrganizzazione.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = DescrizioneOrganizzazione
            '-------------------------------------------------------------------------------------------
            'Inserisco radice AREA
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneArea.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                ' The same rule applies to all six location columns (area, site, building, floor,
                ' room and workstation), so a change here must be made in all six. When SIDArea is
                ' not GUID_SISTEMA, the description is shown in regular black text. Otherwise, the
                ' cell is empty, bold and green if the workstation is GUID_POSTAZIONE_CARICO, and
                ' shows the Scarico resource text in bold red for any other workstation. Comparing
                ' the two ToString results gives the same answer as comparing the Guid values
                ' directly.
                CellaGriglia.Value = DescrizioneArea
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                ' Font and colour are set on the cell's own Style rather than on the column's
                ' DefaultCellStyle, so each cell keeps its own styling. The regular branch sets
                ' them explicitly too, so every location cell is styled whichever branch is taken.
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                ' This inner test runs only for rows whose SIDArea equals GUID_SISTEMA. It
                ' compares the workstation GUID with GUID_POSTAZIONE_CARICO through their text
                ' forms.
                If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    ' All six location cells use the same Scarico resource, so a row that reaches
                    ' this branch shows that text six times in red.
                    CellaGriglia.Value = My.Resources.Resources.Scarico
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice SITO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneSito.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                ' This uses the same rule as the area cell. The six location blocks differ only in
                ' their column and description field.
                CellaGriglia.Value = DescrizioneSito
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Resources.Scarico
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice BUILDING
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneBuilding.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizioneBuilding
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Resources.Scarico
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice PIANO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizionePiano.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizionePiano
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Resources.Scarico
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice ROOM
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneRoom.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizioneRoom
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Resources.Scarico
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice POSTAZIONE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizionePostazione.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizionePostazione
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                ' System.Drawing.Color.Black is the same colour as the Color.Black used in the
                ' other five location blocks.
                CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
            Else
                If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Resources.Scarico
                    '---------------------------------------------------------------------------------------
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice POSTAZIONE - TELEFONO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaPostazioneTelefono.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = Telefono
            '-------------------------------------------------------------------------------------------
            'Inserisco radice POSTAZIONE - EMAIL
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaPostazioneEMail.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = EMail
            '-------------------------------------------------------------------------------------------
            'Inserisco radice POSTAZIONE - UTENTE DOMINIO ASSOCIATO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaPostazioneUtenteDominioAssociato.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = UtenteDominioAssociato
            '-------------------------------------------------------------------------------------------
            'Inserisco radice POSTAZIONE - NOTE POSTAZIONE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaPostazioneNotePostazione.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = NotePostazione
            '-------------------------------------------------------------------------------------------
            'Inserisco radice DESCRIZIONE TIPO HARDWARE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneTipoHardware.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDTipoHardware = ModuloInizio.GUID_SISTEMA Then
                ' The type, producer and model cells are all tied to SIDTipoHardware. When it is
                ' GUID_SISTEMA, all three are left empty and receive no cell style.
                CellaGriglia.Value = DescrizioneTipoHardware
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                ' Only the branch that shows the description sets Font and ForeColor. The empty
                ' branch leaves the cell's style as it is, which for a freshly added row is the
                ' default.
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice PRODUTTORE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneProduttore.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDTipoHardware = ModuloInizio.GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneProduttore
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice MODELLO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneModello.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDTipoHardware = ModuloInizio.GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneModello
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice PART-NUMBER
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaPartNumber.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = PartNumber
            '-------------------------------------------------------------------------------------------
            'Inserisco radice NOTE MODELLO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaNoteModello.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = NoteModello
            '-------------------------------------------------------------------------------------------
            'Inserisco radice CENTRO COSTO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneCentroCosto.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDCentroCosto = ModuloInizio.GUID_SISTEMA Then
                ' All three cost-centre levels depend on SIDCentroCosto alone. The sub-cost and
                ' sub-sub-cost levels have no GUID of their own in the record.
                CellaGriglia.Value = DescrizioneCentroCosto
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice SUB-COSTO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneCentroSubCosto.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDCentroCosto = ModuloInizio.GUID_SISTEMA Then
                ' Sub-cost and sub-sub-cost repeat the cost-centre test on SIDCentroCosto, because
                ' the record carries no GUID for these two levels.
                CellaGriglia.Value = DescrizioneCentroSubCosto
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice SUB-SUB-COSTO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneCentroSubSubCosto.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDCentroCosto = ModuloInizio.GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneCentroSubSubCosto
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice CONTRATTO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneContratto.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDContratto = ModuloInizio.GUID_SISTEMA Then
                ' Contract, priority, coverage, supplier and support group are each blanked
                ' according to their own GUID.
                CellaGriglia.Value = DescrizioneContratto
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice PRIORITà
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizionePriorità.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDPriorità = ModuloInizio.GUID_SISTEMA Then
                ' Priority is tested against its own GUID, independent of the contract test just
                ' above.
                CellaGriglia.Value = DescrizionePriorità
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice COPERTURA
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneCopertura.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDCopertura = ModuloInizio.GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneCopertura
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice FORNITORE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneFornitore.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDFornitore = ModuloInizio.GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneFornitore
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice GRUPPO SUPPORTO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneGruppoSupporto.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If Not SIDGruppoSupporto = ModuloInizio.GUID_SISTEMA Then
                ' Support group is the last of the five descriptions tested against their own
                ' GUIDs. The document number cell after it is written without a test.
                CellaGriglia.Value = DescrizioneGruppoSupporto
                '---------------------------------------------------------------------------------------
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice - NUMERO BOLLA
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaNumeroBolla.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = NumeroBolla
            '-------------------------------------------------------------------------------------------
            'Inserisco radice DATA DOCUMENTO
            '-------------------------------------------------------------------------------------------
            If Not DataBolla = ModuloInizio.DATA_DUMMY Then
                ' A value equal to ModuloInizio.DATA_DUMMY never reaches the cell. The cell keeps
                ' no value instead of showing the placeholder date.
                CellaGriglia = GrigliaDatiVB.Item(ColonnaDataBolla.Index, IndiceRigaAppenaAggiunta)
                '---------------------------------------------------------------------------------------
                CellaGriglia.Value = DataBolla
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice DATA DI DECORRENZA GARANZIA
            '-------------------------------------------------------------------------------------------
            If Not DataDecorrenzaGaranzia = ModuloInizio.DATA_DUMMY Then
                ' This uses the same DATA_DUMMY rule as the document date.
                CellaGriglia = GrigliaDatiVB.Item(ColonnaDataDecorrenzaGaranzia.Index, IndiceRigaAppenaAggiunta)
                '--------------------------------------------------------------------------------------------
                CellaGriglia.Value = DataDecorrenzaGaranzia
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice DURATA GARANZIA IN MESI
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDurataGaranziaMesi.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = DurataGaranziaMesi
            '-------------------------------------------------------------------------------------------
            'Inserisco radice DESCRIZIONE HARDWARE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDescrizioneHardware.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = DescrizioneHardware
            '-------------------------------------------------------------------------------------------
            'Inserisco radice AGGIORNAMENTO AUTOMATICO
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaAttivaAggiornamentoAutomatico.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If AttivaAggiornamentoAutomatico Then
                ' The cell receives 1 or 0 rather than True or False, so the text column shows the
                ' digit.
                CellaGriglia.Value = 1
            Else
                CellaGriglia.Value = 0
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice ASSISTENZA
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaAttivaAssistenzaHardware.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If AttivaAssistenzaHardware Then
                ' This uses the same 1/0 encoding as the automatic-update flag.
                CellaGriglia.Value = 1
            Else
                CellaGriglia.Value = 0
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice NOME NETBIOS
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaNomeNetBIOS.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = NomeNetBIOS
            '-------------------------------------------------------------------------------------------
            'Inserisco radice LOGIN
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaLoginUtente.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = LoginUtente
            '-------------------------------------------------------------------------------------------
            'Inserisco radice NOME UTENTE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaNomeUtente.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = NomeUtente
            '-------------------------------------------------------------------------------------------
            'Inserisco radice DOMINIO WORKGROUP
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaDominioWorkgroup.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = DominioWorkgroup
            '-------------------------------------------------------------------------------------------
            'Inserisco radice NOME S.O.
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaNomeSistemaOperativo.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = NomeSistemaOperativo
            '-------------------------------------------------------------------------------------------
            'Inserisco radice VERSIONE S.O.
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaVersioneSistemaOperativo.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = VersioneSistemaOperativo
            '-------------------------------------------------------------------------------------------
            'Inserisco radice SERVICE PACK S.O.
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaServicePackSistemaOperativo.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = ServicePackSistemaOperativo
            '-------------------------------------------------------------------------------------------
            'Inserisco radice LIGUA S.O.
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaLinguaSistemaOperativo.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = LinguaSistemaOperativo
            '-------------------------------------------------------------------------------------------
            'Inserisco radice RAM
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaRAM.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = RAM
            '-------------------------------------------------------------------------------------------
            'Inserisco radice TIPO CPU
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaTipoCPU.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = TipoCPU
            '-------------------------------------------------------------------------------------------
            'Inserisco radice NUMERO CPU
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaNumeroCPU.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = NumeroCPU
            '-------------------------------------------------------------------------------------------
            'Inserisco radice VELOCITà CPU
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaVelocitàCPU.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = VelocitàCPU
            '-------------------------------------------------------------------------------------------
            'Inserisco radice INDIRIZZO MAC
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaIndirizzoMAC.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = IndirizzoMAC
            '-------------------------------------------------------------------------------------------
            'Inserisco radice INDIRIZZO IPv4
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaIndirizzoIPv4.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = IndirizzoIPv4
            '-------------------------------------------------------------------------------------------
            'Inserisco radice INDIRIZZO IPv6
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaIndirizzoIPv6.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = IndirizzoIPv6
            '-------------------------------------------------------------------------------------------
            'Inserisco radice SERIAL NUMBER
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaSerialNumber.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = SerialNumber
            '-------------------------------------------------------------------------------------------
            'Inserisco radice MATRICOLA
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaMatricola.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = Matricola
            '-------------------------------------------------------------------------------------------
            'Inserisco radice UUID
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaUUID.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            If UUID <> ModuloInizio.GUID_NULLO Then
                ' The value is written as the default Guid text, 36 lowercase hexadecimal
                ' characters with hyphens. When the value equals GUID_NULLO, the cell keeps no
                ' value.
                CellaGriglia.Value = UUID.ToString
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice VERSIONE BIOS
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaVersioneBIOS.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = VersioneBIOS
            '-------------------------------------------------------------------------------------------
            'Inserisco radice DATA BIOS
            '-------------------------------------------------------------------------------------------
            If Not DataBIOS = ModuloInizio.DATA_DUMMY Then
                ' This uses the same DATA_DUMMY rule as the document date.
                CellaGriglia = GrigliaDatiVB.Item(ColonnaDataBIOS.Index, IndiceRigaAppenaAggiunta)
                '---------------------------------------------------------------------------------------
                CellaGriglia.Value = DataBIOS
            End If
            '-------------------------------------------------------------------------------------------
            'Inserisco radice PASSWORD BIOS
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaPasswordBIOS.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = PasswordBIOS
            '-------------------------------------------------------------------------------------------
            'Inserisco radice NOTE
            '-------------------------------------------------------------------------------------------
            CellaGriglia = GrigliaDatiVB.Item(ColonnaNote.Index, IndiceRigaAppenaAggiunta)
            '-------------------------------------------------------------------------------------------
            CellaGriglia.Value = Note
            '-------------------------------------------------------------------------------------------
            'Adatto grandezza colonne
            '-------------------------------------------------------------------------------------------
            If CellaGriglia.OwningRow.Index <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' Columns are resized only while the new row is within the visible rows or the one
                ' just below them. For example, with FirstDisplayedScrollingRowIndex at 0 and 25
                ' rows fully shown, rows 0 to 25 trigger a resize and row 26 onwards do not. Once
                ' the grid is filled past its visible area, rows are added without this measuring
                ' step, and the load calls AutoResizeColumns once more when it finishes.
                GrigliaDatiVB.AutoResizeColumns()
            End If
            '-------------------------------------------------------------------------------------------
        End If
    End Sub
#End Region

#Region "GUI"
    ''' <summary>
    ''' Load is raised during the first Show, so with the modeless MyBase.Show in
    ''' ShowNoDialogConDati this handler runs inside that call. By then TitoloFinestra_internal and
    ''' Text have already been set.
    ''' </summary>
    Private Sub FormElencoEsportaOrganizzazioneEreditato300_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------------------------------------------------------------------
        Call GlobalizzaControlli()
    End Sub
    ''' <summary>
    ''' This handler runs when the form is first shown. It keeps a title set by ShowNoDialogConDati.
    ''' </summary>
    Sub GlobalizzaControlli()
        ' If ShowNoDialogConDati received an empty title, the Text it set just before Show, which
        ' was only the reading suffix, is replaced here by the Export_organizzazione resource. A
        ' non-empty title leaves Text unchanged. If this method has not run before the form loads,
        ' the field's initial empty value selects the resource title as well.
        If TitoloFinestra_internal = "" Then Me.Text = My.Resources.Resources.Export_organizzazione
    End Sub
#End Region


End Class

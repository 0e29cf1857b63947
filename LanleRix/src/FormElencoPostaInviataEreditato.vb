' Shows the sent-mail log in a grid inside an MDI child form. ShowNoDialogConDati must run first:
' it stores the server, database, timeout, both SQL strings, an external progress bar and the
' window title, and creates LogiXSP_internal. It then runs the count query to size the progress
' bar and shows the form. CaricaTabellaPostaInviataAsincrona runs the main query with an
' asynchronous reader and hands each record to AggiungiRigaTabellaLog, which fills the cells and
' stores a MessaggioMail in the row Tag for the properties dialog. Two flags coordinate the work:
' SwCaricamentoGrigliaDatiInEsecuzione_internal blocks overlapping loads, and
' SwRichiestaChiusuraForm_internal, set when the form closes, stops a running load from touching
' the grid, title or progress bar.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient


Public Class FormElencoPostaInviataEreditato
    Inherits FormMDIChildGenerico

#Region "  Variabili di classe"

    ''' <summary>
    ''' Set by the first InizializzaControllo call, so a later ShowNoDialogConDati keeps the first
    ''' server, database, timeout and SP instance, whatever arguments it passes.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

#End Region


#Region "Variabili che contengono i Dati del form"

    ''' <summary>
    ''' Stays Nothing until ShowNoDialogConDati has run. The main load, the connector-name lookup,
    ''' the delete procedures and the batch send all go through it, so those paths depend on that
    ''' call having happened first.
    ''' </summary>
    Private LogiXSP_internal As SP

    ''' <summary>
    ''' Base of the final window title, to which the loaded row count is appended once a load ends.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' Read by CalcolaNumeroRecord. Its first column in the first row must be an SQL int, because
    ''' it is read with GetInt32.
    ''' </summary>
    Private StringaCountSQL_internal As String

    ''' <summary>
    ''' Its column order must match the positional reads in CaricaTabellaPostaInviataAsincrona:
    ''' connector GUID, creation date, a second GUID that is skipped, TO, CC, CCN, subject, body,
    ''' HTML flag, last send date, sent flag, error text.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""

#End Region

#Region "Costanti delle colonne della griglia"

    ''' <summary>
    ''' These names are set on the columns in AggiungiTestataTabellaLog and used again in
    ''' AggiungiRigaTabellaLog to look up column indices, so the two places must agree. This column
    ''' holds the connector's display name, not the GUID.
    ''' </summary>
    Private Const NOME_COLONNA_GUID_CONNETTORE As String = "GUIDConnettore"

    Private Const NOME_COLONNA_DATA_ORA_CREAZIONE As String = "DataOraCreazione"

    Private Const NOME_COLONNA_OGGETTO_MAIL As String = "OggettoMail"

    Private Const NOME_COLONNA_DATA_ORA_ULTIMO_INVIO As String = "DataOraUltimoInvio"

    Private Const NOME_COLONNA_MESSAGGIO_INVIATO As String = "SwMessaggioInviato"

    Private Const NOME_COLONNA_STRINGA_ERRORE As String = "StringaErrore"

#End Region

#Region "Colonne della griglia"

    ''' <summary>
    ''' Each column object is created once per form instance. Every load clears the grid's columns
    ''' and adds these same objects back, so the settings applied in AggiungiTestataTabellaLog are
    ''' reapplied each time.
    ''' </summary>
    Private ColonnaNomeConnettore_internal As New DataGridViewTextBoxColumn

    Private ColonnaDataOraCreazione_internal As New DataGridViewTextBoxColumn

    Private ColonnaOggettoMail_internal As New DataGridViewTextBoxColumn

    Private ColonnaDataOraUltimoInvio_internal As New DataGridViewTextBoxColumn

    Private ColonnaSwMessaggioInviato_internal As New DataGridViewTextBoxColumn

    Private ColonnaStringaErrore_internal As New DataGridViewTextBoxColumn

#End Region

#Region "Porpietà"

    ''' <summary>
    ''' The progress bar belongs to the caller and arrives ByRef through ShowNoDialogConDati. This
    ''' form only sets its Maximum, Value and Visible, and hides it again on close.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar

    ''' <summary>
    ''' Row count from CalcolaNumeroRecord. It is written back to Maximum after the periodic
    ''' DoEvents in the read loop, so the bar's range matches this form's count even if other code
    ''' changed it while messages were pumped.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0

    ''' <summary>
    ''' Set only by EseguiClosing. Every stage of the loader checks it, so a close during a load
    ''' stops the query wait, the row adding and the final title update.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

#End Region


    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
    ''' <summary>
    ''' Only the first call has any effect. The guard prevents later calls from replacing the
    ''' connection data or the SP instance in use.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If Not SwControlloInizializzato_internal Then

            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer

            NomeDataBase_internal = NomeDatabase

            ConnectionTimeOut_internal = ConnectionTimeOut

            ' SP receives only the timeout here; server and database are passed again on every
            ' call made through it.
            LogiXSP_internal = New SP(ConnectionTimeOut)

        End If

    End Sub

    ''' <summary>
    ''' Does not fill the grid itself. It returns False without showing anything when a load is
    ''' already running or when the count query fails (-1). ProgressBarCaricamento must not be
    ''' Nothing, because its Maximum is set before the form is shown. For example, a count of 250
    ''' gives the bar a Maximum of 250 and makes the method return True.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                   ByVal StringaCount As String, ByVal StringaQuery As String, _
                                   ByRef ProgressBarCaricamento As ProgressBar, ByVal TitoloFinestra As String) As Boolean

        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

            StringaCountSQL_internal = StringaCount

            StringaQuerySQL_internal = StringaQuery

            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

            TitoloFinestra_internal = TitoloFinestra

            ' -1 means the connection, the query or the reader failed. Any other value, 0
            ' included, is a valid count.
            Dim NumeroRecordEstratti As Integer = CInt(CalcolaNumeroRecord())


            If NumeroRecordEstratti <> -1 Then

                ' The count is stored in a field as well, so the loader can restore Maximum to it
                ' later.
                ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordEstratti

                ProgressBarMaximumSalvato_internal = NumeroRecordEstratti

                MyBase.Show()

                Return True
            Else
                Return False
            End If
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function


    ''' <summary>
    ''' Applies the localized texts from the resources when the form loads.
    ''' </summary>
    Private Sub FormElencoPostaInviataEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

    End Sub

#Region "Metodi simulanti gli eventi"

    ''' <summary>
    ''' Sets the window caption and every context-menu label from the resources, so a language
    ''' change only needs new resource strings.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Posta_inviata

        Me.MenuStripPostaInviataAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripPostaInviataEliminaMessaggiInviati.Text = My.Resources.Elimina_i_messaggi_inviati
        Me.MenuStripPostaInviataEliminaMessaggiNonInviati.Text = My.Resources.Elimina_i_messaggi_non_inviati
        Me.MenuStripPostaInviataEliminaMessaggiConErrore.Text = My.Resources.Elimina_i_messaggi_con_errore
        Me.MenuStripPostaInviataEliminaTuttiIMessaggi.Text = My.Resources.Elimina_tutti_i_messaggi
        Me.MenuStripPostaInviataInviaAdesso.Text = My.Resources.Invia_adesso
        Me.MenuStripPostaInviataProprietàMessaggio.Text = My.Resources.Proprietà

    End Sub

    ''' <summary>
    ''' Marks the form's MDI child type in Tag and clears both rows and columns. The grid stays
    ''' without columns until AggiungiTestataTabellaLog rebuilds them at the next load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.LOG_POSTA_INVIATA

        Call CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.AllowUserToOrderColumns = False

        GrigliaDatiVB.Rows.Clear()

        GrigliaDatiVB.Columns.Clear()

        GrigliaDatiVB.Visible = True

    End Sub


    ''' <summary>
    ''' The flag stops any running load loop the next time it checks. The progress bar lives outside
    ''' this form, so it is reset and hidden here, or it would keep showing a partial load. This
    ''' assumes ShowNoDialogConDati has already set the bar.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm_internal = True

        ProgressBarCaricamentoDati_internal.Value = 0

        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

#End Region

#Region "Overload dei metodi della CLASSE BASE (Ereditati).  I metodi dei controlli vengono ereditati dalla classe base"

    ''' <summary>
    ''' Opens its own connection, starts the count query asynchronously and spins on
    ''' Application.DoEvents until it completes. It returns the first int of the first row, 0 when
    ''' there are no rows, and -1 on failure. Only a failure to start the command is shown in a
    ''' message box; open and end-reader failures only return -1. A count query yielding 42 returns
    ''' 42.
    ''' </summary>
    Private Function CalcolaNumeroRecord() As Long
        Dim LogiXSPTemp = New SP(ConnectionTimeOut_internal)

        Dim OggettoConnessione = New SqlConnection(LogiXSPTemp.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

        Dim SwErrore As Boolean
        Dim StringaErrore As String
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        Dim DataReaderAsincrono As SqlDataReader
        Dim NumeroRecord As Long
        Dim AsyncResultTemp As IAsyncResult

        ' The command step is skipped when the connection did not open, so that path closes
        ' nothing and goes straight to -1.
        If Not SwErrore Then

            Dim OggettoComando = New SqlCommand(StringaCountSQL_internal, OggettoConnessione)
            Try
                AsyncResultTemp = OggettoComando.BeginExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                ' User input handlers can run inside this loop, because DoEvents processes the
                ' message queue while the count query is pending.
                While Not AsyncResultTemp.IsCompleted

                    Application.DoEvents()
                End While

                Try
                    DataReaderAsincrono = OggettoComando.EndExecuteReader(AsyncResultTemp)
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With DataReaderAsincrono
                        If .HasRows Then
                            .Read()
                            ' A non-int first column makes GetInt32 throw, and that exception is
                            ' not caught inside this method.
                            NumeroRecord = .GetInt32(0)

                        Else
                            NumeroRecord = 0
                        End If
                        .Close()
                    End With
                End If

            End If
            ' Reached whether or not the command succeeded, so the connection is released on all
            ' non-exception paths after a successful open.
            OggettoConnessione.Close()
        End If

        If Not SwErrore Then
            Return NumeroRecord
        Else
            Return -1
        End If

    End Function


    ''' <summary>
    ''' Full reload of the grid. It sets the busy flag, rebuilds the columns and opens a connection.
    ''' It then starts the query with no timeout and shows elapsed time in the title while waiting.
    ''' Finally it reads each record into AggiungiRigaTabellaLog, advances the external progress bar
    ''' and writes the final title with the row count. The busy flag is cleared on every
    ''' non-exception path, error paths included.
    ''' </summary>
    Public Sub CaricaTabellaPostaInviataAsincrona()

        Dim watch As New Stopwatch()
        Dim MinutiSecondi As String = ""
        Dim TotaleElementi As Integer

        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Rows are cleared before the columns are rebuilt, so no old row survives with cells
            ' from a previous column set.
            GrigliaDatiVB.Rows.Clear()

            AggiungiTestataTabellaLog()

            Dim OggettoConnessione As New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Dim SwErrore As Boolean
            Dim StringaErrore As String = ""
            Try
                OggettoConnessione.Open()
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
            End Try

            If Not SwErrore Then


                Dim OggettoComando = New SqlCommand(StringaQuerySQL_internal, OggettoConnessione)
                ' A value of 0 removes the command timeout. The wait only ends when the query
                ' completes or the form starts closing.
                OggettoComando.CommandTimeout = 0

                Dim AsyncResultTemp As IAsyncResult
                Try
                    AsyncResultTemp = OggettoComando.BeginExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not SwErrore Then

                    ' Pumps pending messages once before the title changes and the waiting loop
                    ' starts.
                    Application.DoEvents()

                    Me.Text = My.Resources.Log_eventi_invio_mail & " - " & My.Resources.Caricamento_in_corso

                    watch.Start()

                    ' `And` evaluates both operands on every pass. The loop exits when the query
                    ' completes or a close is requested; after a close, EndExecuteReader is never
                    ' called and the connection is simply closed further down.
                    While Not AsyncResultTemp.IsCompleted And Not SwRichiestaChiusuraForm_internal

                        ' The title and DoEvents run only when a pass happens to land on an exact
                        ' multiple of 500 ms. The two-digit text comes from padding and taking the
                        ' right two characters. At 1500 ms, for example, Minutes 0 gives "000" and
                        ' then "00", and Seconds 1 gives "001" and then "01", so the result is
                        ' "00:01".
                        If watch.ElapsedMilliseconds Mod 500 = 0 Then

                            MinutiSecondi = Strings.Right("00" & watch.Elapsed.Minutes, 2)

                            MinutiSecondi = MinutiSecondi & ":" & Strings.Right("00" & watch.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Log_eventi_invio_mail & " - " & My.Resources.Caricamento_in_corso & " (" & MinutiSecondi & ")"

                            Application.DoEvents()
                        End If

                    End While

                    Dim DataReaderAsincronoTemp As SqlDataReader

                    ' Skipping EndExecuteReader on close means the reader is never created, so the
                    ' With block below cannot run against Nothing.
                    If Not SwRichiestaChiusuraForm_internal Then

                        Try
                            DataReaderAsincronoTemp = OggettoComando.EndExecuteReader(AsyncResultTemp)
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If Not SwErrore Then

                            With DataReaderAsincronoTemp

                                ' With no rows, TotaleElementi stays 0 and the final title reports
                                ' zero elements.
                                If .HasRows Then


                                    'Contatore che serve per decidere quando aggiornare la form e ridisegnarla
                                    Dim Contatore As Integer = 0

                                    ProgressBarCaricamentoDati_internal.Value = Contatore


                                    ProgressBarCaricamentoDati_internal.Visible = True
                                    Try
                                        While .Read
                                            If Not SwRichiestaChiusuraForm_internal Then

                                                ' Messages are pumped every 30 rows (Contatore 0,
                                                ' 30, 60, ...), so the window can repaint and be
                                                ' closed during a long read. After a close, the loop
                                                ' keeps advancing through the remaining records but
                                                ' adds none of them.
                                                If Contatore Mod 30 = 0 Then Application.DoEvents()
                                                If Not SwRichiestaChiusuraForm_internal Then

                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal

                                                    ProgressBarCaricamentoDati_internal.Visible = True

                                                End If
                                                ''''''''''''''''''''''''''''''''''''''''''


                                                'CARICO IL DATA READER PER L'AGGIUNTA ALLA TABELLA LOG
                                                Dim Colonna As Integer = 0
                                                ' Fields are read by position, with Colonna advanced
                                                ' after each read. The GUID at index 2 is read and
                                                ' then discarded.
                                                Dim GUIDConnettore As Guid = .GetGuid(Colonna)
                                                Colonna += 1
                                                Dim DataOraCreazione As Date = .GetDateTime(Colonna)
                                                Colonna += 1
                                                .GetGuid(Colonna)
                                                Colonna += 1
                                                ' GetString throws on a database NULL. A NULL in TO,
                                                ' CC, CCN, subject or body ends the whole read loop
                                                ' through the Catch below, and only the rows added
                                                ' so far remain.
                                                Dim IndirizzoTO As String = .GetString(Colonna).Trim()
                                                Colonna += 1
                                                Dim IndirizzoCC As String = .GetString(Colonna).Trim()
                                                Colonna += 1
                                                Dim IndirizzoCCN As String = .GetString(Colonna).Trim()
                                                Colonna += 1
                                                Dim OggettoMail As String = .GetString(Colonna).Trim()
                                                Colonna += 1
                                                Dim TestoMail As String = .GetString(Colonna).Trim()
                                                Colonna += 1
                                                Dim SwInviaComeHTML As Boolean = .GetBoolean(Colonna)
                                                Colonna += 1
                                                Dim DataOraUltimoInvio As Date
                                                ' A NULL last send date makes GetDateTime throw. It
                                                ' is replaced by DATA_DUMMY, which
                                                ' AggiungiRigaTabellaLog shows as an empty cell.
                                                Try

                                                    DataOraUltimoInvio = .GetDateTime(Colonna)
                                                Catch ex As Exception

                                                    DataOraUltimoInvio = DATA_DUMMY
                                                End Try
                                                Colonna += 1
                                                Dim SwMessaggioInviato As Boolean = .GetBoolean(Colonna)
                                                Colonna += 1
                                                Dim StringaErroreMessaggio As String
                                                ' A NULL error text becomes an empty string, so the
                                                ' error cell is simply blank.
                                                Try
                                                    StringaErroreMessaggio = .GetString(Colonna).Trim()
                                                Catch ex As Exception

                                                    StringaErroreMessaggio = ""
                                                End Try
                                                'AGGIUNGO LA RIGA ALLA TABELLA LOG
                                                AggiungiRigaTabellaLog(GUIDConnettore, DataOraCreazione, DataOraUltimoInvio, SwMessaggioInviato, StringaErroreMessaggio, IndirizzoTO, IndirizzoCC, IndirizzoCCN, OggettoMail, TestoMail, SwInviaComeHTML)
                                                Contatore += 1
                                                If Not SwRichiestaChiusuraForm_internal Then
                                                    ' Assigning a Value above Maximum throws, hence this
                                                    ' guard. If the query returns more rows than the
                                                    ' earlier count, the extra rows are still added but
                                                    ' the bar and the title timer stop moving. With a
                                                    ' count of 100 and 105 rows, for example, rows 101
                                                    ' to 105 add no progress update.
                                                    If Contatore <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                        ProgressBarCaricamentoDati_internal.Value = Contatore

                                                        MinutiSecondi = Strings.Right("00" & watch.Elapsed.Minutes, 2)

                                                        MinutiSecondi = MinutiSecondi & ":" & Strings.Right("00" & watch.Elapsed.Seconds, 2)

                                                        Me.Text = My.Resources.Log_eventi_invio_mail & " - " & My.Resources.Caricamento_in_corso & " (" & MinutiSecondi & ")"


                                                    End If
                                                End If
                                            End If
                                        End While
                                    Catch ex As Exception
                                        ' Any failure while reading stops the loop. TotaleElementi
                                        ' is still set afterwards from the rows already added.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                    'Setto l'ultima barra caricamento dati
                                    TotaleElementi = Contatore

                                End If
                                .Close()
                            End With
                        Else
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If

                End If
                ' The connection is closed even when a close request cut the wait short before the
                ' reader was obtained.
                OggettoConnessione.Close()

                'ridimensiono le colonne e ripristino l'aspetto
                If Not SwRichiestaChiusuraForm_internal Then
                    GrigliaDatiVB.AutoResizeColumns()

                    ' With 42 rows, the title becomes TitoloFinestra_internal followed by " (42 ",
                    ' the lower-cased Elementi text and ")".
                    Me.Text = TitoloFinestra_internal & " (" & CStr(TotaleElementi) & " " & My.Resources.Elementi.ToLower & ")"

                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                watch.Stop()
            Else
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Cleared here on the success path, the error paths and the close path alike, so a new
            ' load or ShowNoDialogConDati call is allowed afterwards.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the six columns in display order: sender, creation, subject, last send, sent flag,
    ''' error. The Name given to each column is the key AggiungiRigaTabellaLog uses to find it, so
    ''' renaming one side requires renaming the other.
    ''' </summary>
    Public Sub AggiungiTestataTabellaLog()

        GrigliaDatiVB.Columns.Clear()

        With ColonnaNomeConnettore_internal

            .ValueType = GetType(String)

            ' FontStyle.Regular is zero, so the Or leaves the grid's own style unchanged and each
            ' column inherits the grid font as it is.
            .DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            .DefaultCellStyle.Format = ""

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .HeaderText = My.Resources.Mittente

            .Name = NOME_COLONNA_GUID_CONNETTORE

            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet

            .SortMode = DataGridViewColumnSortMode.Automatic

            GrigliaDatiVB.Columns.Add(ColonnaNomeConnettore_internal)

        End With


        With ColonnaDataOraCreazione_internal

            .ValueType = GetType(Date)

            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            ' The short date-time format comes from the stored settings and applies because the
            ' column's values are Date.
            .DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .HeaderText = My.Resources.Creazione

            .Name = NOME_COLONNA_DATA_ORA_CREAZIONE

            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet

            .SortMode = DataGridViewColumnSortMode.Automatic

            GrigliaDatiVB.Columns.Add(ColonnaDataOraCreazione_internal)

        End With

        With ColonnaOggettoMail_internal

            .ValueType = GetType(String)

            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            .DefaultCellStyle.Format = ""

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .HeaderText = My.Resources.Messaggio

            .Name = NOME_COLONNA_OGGETTO_MAIL

            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet

            .SortMode = DataGridViewColumnSortMode.Automatic

            GrigliaDatiVB.Columns.Add(ColonnaOggettoMail_internal)

        End With


        With ColonnaDataOraUltimoInvio_internal

            .ValueType = GetType(Date)

            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            .DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .HeaderText = My.Resources.Ultimo_invio

            .Name = NOME_COLONNA_DATA_ORA_ULTIMO_INVIO

            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet

            .SortMode = DataGridViewColumnSortMode.Automatic

            GrigliaDatiVB.Columns.Add(ColonnaDataOraUltimoInvio_internal)

        End With


        With ColonnaSwMessaggioInviato_internal

            ' A text column holding Boolean values shows the True or False text, not a check box.
            .ValueType = GetType(Boolean)

            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            .DefaultCellStyle.Format = ""

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .HeaderText = My.Resources.Inviato

            .Name = NOME_COLONNA_MESSAGGIO_INVIATO

            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet

            .SortMode = DataGridViewColumnSortMode.Automatic

            GrigliaDatiVB.Columns.Add(ColonnaSwMessaggioInviato_internal)

        End With

        With ColonnaStringaErrore_internal

            .ValueType = GetType(String)

            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            .DefaultCellStyle.Format = ""

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .HeaderText = My.Resources.Errore

            .Name = NOME_COLONNA_STRINGA_ERRORE

            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet

            .SortMode = DataGridViewColumnSortMode.Automatic

            GrigliaDatiVB.Columns.Add(ColonnaStringaErrore_internal)

        End With

    End Sub


    ''' <summary>
    ''' Builds the MessaggioMail that the row carries in Tag, then fills each cell by looking up its
    ''' column by name. Nothing is added once closing is requested. Each row whose connector GUID is
    ''' not GUID_NULLO costs one FNConnectorName call, made while the load loop is running.
    ''' </summary>
    Public Sub AggiungiRigaTabellaLog(ByVal GUIDConnettore As Guid, _
                                      ByVal DataOraCreazione As DateTime, _
                                      ByVal DataOraUltimoInvio As DateTime, _
                                      ByVal SwMessaggioInviato As Boolean, _
                                      ByVal StringaErrore As String, _
                                      ByVal IndirizzoTO As String, _
                                      ByVal IndirizzoCC As String, _
                                      ByVal IndirizzoCCN As String, _
                                      ByVal OggettoMail As String, _
                                      ByVal TestoMail As String, _
                                      ByVal SwInviaComeHTML As Boolean)

        Dim Cella As DataGridViewCell


        Dim OggettoMessaggioMail As New MessaggioMail(GUIDConnettore, DataOraCreazione, IndirizzoTO, IndirizzoCC, IndirizzoCCN, OggettoMail, TestoMail, SwInviaComeHTML, DataOraUltimoInvio, SwMessaggioInviato, StringaErrore)

        If Not SwRichiestaChiusuraForm_internal Then

            'Aggiungo una riga alla griglia e 'creo la riga'

            Dim NumeroRiga As Integer = GrigliaDatiVB.Rows.Add()

            GrigliaDatiVB.Rows(NumeroRiga).Tag = OggettoMessaggioMail

            ' Aggiungo le proprietà alle varie celle della griglia

            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_GUID_CONNETTORE).Index, NumeroRiga)

            ' GUID_NULLO selects the fixed database label, so no connector lookup is made for it.
            If GUIDConnettore = GUID_NULLO Then

                Cella.Value = "LanleRix Database"
            Else
                Cella.Value = LogiXSP_internal.FNConnectorName(NomeServer_internal, NomeDataBase_internal, GUIDConnettore)

            End If


            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_DATA_ORA_CREAZIONE).Index, NumeroRiga)

            Cella.Value = DataOraCreazione


            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_OGGETTO_MAIL).Index, NumeroRiga)
            ' Subjects of 100 characters or more are cut to 100 characters plus "...". A
            ' 150-character subject shows as 103 characters, and a subject of exactly 100
            ' characters also gains the "...".
            If OggettoMail.Length < 100 Then
                Cella.Value = OggettoMail
            Else
                Cella.Value = Strings.Left(OggettoMail, 100) & "..."
            End If


            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_DATA_ORA_ULTIMO_INVIO).Index, NumeroRiga)
            ' DATA_DUMMY marks a message with no send date; it is shown as an empty cell, not as
            ' that date.
            If DataOraUltimoInvio <> DATA_DUMMY Then
                Cella.Value = DataOraUltimoInvio
            Else
                Cella.Value = ""
            End If

            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_MESSAGGIO_INVIATO).Index, NumeroRiga)
            Cella.Value = SwMessaggioInviato


            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_STRINGA_ERRORE).Index, NumeroRiga)
            Cella.Value = StringaErrore

            ' Columns are resized only while the new row falls within, or just after, the visible
            ' range, so only the rows filled in first trigger a resize. Rows added beyond that
            ' skip the work, and the loader resizes once more at the end. With
            ' FirstDisplayedScrollingRowIndex 0 and 20 rows displayed, for example, rows 0 to 20
            ' trigger a resize.
            If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then

                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns the main query. The progress bar Maximum remains the count taken in
    ''' ShowNoDialogConDati; it is not recounted.
    ''' </summary>
    Private Sub MenuStripPostaInviataAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostaInviataAggiorna.Click

        CaricaTabellaPostaInviataAsincrona()

    End Sub


    ''' <summary>
    ''' Every delete handler follows the same order: confirm, run the delete for one message
    ''' category, check ErroreProcedura, then either reload the grid or show DescrizioneErrore. The
    ''' grid is reloaded only when the procedure reports no error.
    ''' </summary>
    Private Sub MenuStripPostaInviataEliminaMessaggiInviati_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostaInviataEliminaMessaggiInviati.Click

        If MsgBox(My.Resources.Confermi_la_cancellazione_dei_messaggi_inviati, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            LogiXSP_internal.SPMailPostaInviataElimina(NomeServer_internal, NomeDataBase_internal, False, TipoMessaggioPostaInviata.MESSAGGI_INVIATI)

            If Not LogiXSP_internal.ErroreProcedura Then

                MsgBox(My.Resources.I_messaggi_inviati_sono_stati_eliminati, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                CaricaTabellaPostaInviataAsincrona()

            Else

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        End If
    End Sub

    Private Sub MenuStripPostaInviataEliminaMessaggiNonInviati_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostaInviataEliminaMessaggiNonInviati.Click

        If MsgBox(My.Resources.Confermi_la_cancellazione_dei_messaggi_non_inviati, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Passes the not-sent category; the confirmation and success texts are the only other
            ' differences from the handler above.
            LogiXSP_internal.SPMailPostaInviataElimina(NomeServer_internal, NomeDataBase_internal, False, TipoMessaggioPostaInviata.MESSAGGI_NON_INVIATI)

            If Not LogiXSP_internal.ErroreProcedura Then

                MsgBox(My.Resources.I_messaggi_inviati_sono_stati_eliminati, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                CaricaTabellaPostaInviataAsincrona()

            Else

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        End If
    End Sub

    Private Sub MenuStripPostaInviataEliminaMessaggiConErrore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostaInviataEliminaMessaggiConErrore.Click

        If MsgBox(My.Resources.Confermi_la_cancellazione_dei_messaggi_con_errore, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Passes the with-error category; the rest follows the same confirm, delete, check and
            ' reload order.
            LogiXSP_internal.SPMailPostaInviataElimina(NomeServer_internal, NomeDataBase_internal, False, TipoMessaggioPostaInviata.MESSAGGI_NON_INVIATI_CON_ERRORE)

            If Not LogiXSP_internal.ErroreProcedura Then

                MsgBox(My.Resources.I_messaggi_inviati_sono_stati_eliminati, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                CaricaTabellaPostaInviataAsincrona()

            Else

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        End If
    End Sub

    Private Sub MenuStripPostaInviataEliminaTuttiIMessaggi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostaInviataEliminaTuttiIMessaggi.Click

        If MsgBox(My.Resources.Confermi_la_cancellazione_di_tutti_i_messaggi, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Passes the all-messages category, so every row in the log is targeted.
            LogiXSP_internal.SPMailPostaInviataElimina(NomeServer_internal, NomeDataBase_internal, False, TipoMessaggioPostaInviata.TUTTI_I_MESSAGGI)

            If Not LogiXSP_internal.ErroreProcedura Then

                MsgBox(My.Resources.Tutti_i_messaggi_sono_stati_eliminati, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                CaricaTabellaPostaInviataAsincrona()
            Else

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the batch send, then reloads the grid, so the sent flags and error texts from the
    ''' attempt become visible.
    ''' </summary>
    Private Sub MenuStripPostaInviataInviaAdesso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostaInviataInviaAdesso.Click

        If MsgBox(My.Resources.Confermi_l_invio_dei_messaggi, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            LogiXSP_internal.SPMailInvioBatch(NomeServer_internal, NomeDataBase_internal, False)

            If Not LogiXSP_internal.ErroreProcedura Then

                MsgBox(My.Resources.I_messaggi_in_uscita_sono_stati_inviati & ". " & My.Resources.Verificare_nel_log_la_presenza_di_eventuali_errori & ".", MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                CaricaTabellaPostaInviataAsincrona()

            Else

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        End If
    End Sub


    ''' <summary>
    ''' Opens the properties dialog modally for one message, passing the same connection data this
    ''' form uses.
    ''' </summary>
    Private Sub MostraMessaggioMail(ByVal OggettoMessaggioMail As MessaggioMail)

        Dim NewForm As New FormProprietàMessaggioInviato

        NewForm.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoMessaggioMail)

    End Sub

    ''' <summary>
    ''' Reads the first selected row, so a row must be selected before this runs. The cell
    ''' mouse-down handler below enables this item only after a click on a data row.
    ''' </summary>
    Private Sub MenuStripPostaInviataProprietàMessaggio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostaInviataProprietàMessaggio.Click

        Dim OggettoMessaggioMail As MessaggioMail = CType(GrigliaDatiVB.SelectedRows(0).Tag, MessaggioMail)

        MostraMessaggioMail(OggettoMessaggioMail)
    End Sub

    ''' <summary>
    ''' Double-clicks on the header row (RowIndex -1) are ignored. The message is taken from the
    ''' selected row rather than e.RowIndex, which relies on the cell mouse-down handler having
    ''' already selected the clicked row.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        If e.RowIndex >= 0 Then

            Dim OggettoMessaggioMail As MessaggioMail = CType(GrigliaDatiVB.SelectedRows(0).Tag, MessaggioMail)

            MostraMessaggioMail(OggettoMessaggioMail)
        End If


    End Sub


    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        ' Gives this MDI child focus before the selection changes, so its context menu and grid
        ' act on this form.
        Me.Select()

        If e.RowIndex >= 0 Then

            ' Selecting the clicked row makes the properties item and the double-click handler act
            ' on that row. Header clicks disable the item instead.
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            MenuStripPostaInviataProprietàMessaggio.Enabled = True

        Else

            MenuStripPostaInviataProprietàMessaggio.Enabled = False

        End If


    End Sub
    ''' <summary>
    ''' The click point is already relative to the grid, as GetChildAtPoint expects. The properties
    ''' item is disabled when no child control of the grid lies under the pointer.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim PuntoClick As New Point

        PuntoClick.X = e.X
        PuntoClick.Y = e.Y

        If GrigliaDatiVB.GetChildAtPoint(PuntoClick) Is Nothing Then

            MenuStripPostaInviataProprietàMessaggio.Enabled = False

        End If

    End Sub
#End Region

End Class

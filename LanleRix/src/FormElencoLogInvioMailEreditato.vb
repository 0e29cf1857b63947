' Shows mail-sending log events in an MDI child grid, read from SQL Server with two queries
' supplied by the caller. ShowNoDialogConDati must run first: it stores the server, database,
' timeout, both queries, the main form's progress bar and the title, runs the count query through
' CalcolaNumeroRecord, and shows the form only if the count succeeds. Within this class, rows are
' loaded by CaricaTabellaLogAsincrona from the Aggiorna menu. It rebuilds the two columns, runs
' the main query asynchronously while pumping messages, then adds rows one at a time through the
' DataRiga and RigaLog fields and advances the shared bar. A running flag blocks overlapping
' loads, and a close flag set in EseguiClosing stops every loop.
Option Explicit On
Option Infer Off
Option Strict On

Imports LanleRix.ModuloInizio

Public Class FormElencoLogInvioMailEreditato
  Inherits FormMDIChildGenerico

  Private TitoloFinestra_internal As String = ""                       ' Titolo della tabella di log visualizzata nella corrente finestra
  Private StringaCountSQL_internal As String                           ' Stringa di interrogazione al database per conoscere il numero di record totali da elaborare
  Private StringaQuerySQL_internal As String = ""                      ' Stringa di interrogazione al database per isolare le log ricercate
  Private NumeroRecord As Long                                         ' Numeto di record contenuti nella tabella
  Private DataRiga As DateTime                                         ' Data in cui e' avvenuto l'evento di log
  Private RigaLog As String                                            ' Contenuto informativo della log
  Private GiorniCancellazioneLog As Integer                            ' Numero di giorni dopo i quali cancellare le tabelle di log
  Private ColonnaData As New DataGridViewTextBoxColumn                 ' Colonna "Data" della griglia visualizzante la tabella delle log
  Private ColonnaRigaLog As New DataGridViewTextBoxColumn              ' Colonna "Riga di log" della griglia visualizzante la tabella delle log
  Private ProgressBarCaricamentoDati As ProgressBar                    ' ProgressBar del main form per visualizzare graficamente lo stato di avanzamento della query sul database
  Private ProgressBarMaximumSalvato As Integer = 0                     ' Valore salvato della ProgressBar della query su database
  Private SwRichiestaChiusuraForm_internal As Boolean = False          ' Switch, se "True" indica al caricamento/visualizzazione della griglia che l'utente vuole chiudere anticipatamente la finestra (e' premuto l'omino rosso)

  '------------------------------------------------------------------------------------------------------------------------------------------------
  ' Visualizza la tabella di log senza modificare la modalita' dialog del form (semplice o modale)
  '------------------------------------------------------------------------------------------------------------------------------------------------
  Public Function ShowNoDialogConDati(ByVal ServerSQL As String, _
                                      ByVal DataBase As String, _
                                      ByVal ConnTimeOut As Short, _
                                      ByVal StringaCount As String, _
                                      ByVal StringaQuery As String, _
                                      ByRef ProgressBarCaricamento As ProgressBar, _
                                      ByVal Titolo As String) As Boolean
    ' SwCaricamentoGrigliaDatiInEsecuzione_internal is not declared here and is raised by
    ' CaricaTabellaLogAsincrona, so new settings are refused while a load is in progress.
    If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
      NomeServer_internal = ServerSQL
      NomeDataBase_internal = DataBase
      Me.ConnectionTimeOut_internal = ConnTimeOut
      StringaCountSQL_internal = StringaCount
      StringaQuerySQL_internal = StringaQuery
      ProgressBarCaricamentoDati = ProgressBarCaricamento
      TitoloFinestra_internal = Titolo
      ' The count becomes the progress bar's Maximum. A result of -1 means the count failed, and
      ' then the form is not shown.
      NumeroRecord = CalcolaNumeroRecord()
      If NumeroRecord <> -1 Then
        ProgressBarCaricamentoDati.Maximum = CInt(NumeroRecord)
        ' The Maximum is saved as well, so the loading loop can restore it on the shared bar at
        ' each row.
        ProgressBarMaximumSalvato = CInt(NumeroRecord)
        ' Show is non-modal and loads no rows. The grid stays empty until
        ' CaricaTabellaLogAsincrona runs.
        Show()
        Return True
      Else
        Return False
      End If
    Else
      MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
      Return False
    End If
  End Function

  '------------------------------------------------------------------------------------------------------------------------------------------------
  ' Esegue operazioni specifiche eseguite durante l'evento Load di ogni form
  '------------------------------------------------------------------------------------------------------------------------------------------------
  Public Overrides Sub EseguiLoad()
    MyBase.EseguiLoad()

    ' The Tag holds the TipoMDIChild value that identifies what kind of MDI child this form is.
    Tag = TipoMDIChild.DEPRECATO_LOG_ERRORI_MAIL

    ' Predispone la larghezza e l'altezza iniziale della form
    Call CalcolaDimensioniInizialiFinestra()

    ' Resetta e predispone la griglia per ricevere nuovi dati
    GrigliaDatiVB.AllowUserToOrderColumns = False
    ' Rows are cleared before columns, leaving the grid empty until AggiungiTestataTabellaLog adds
    ' its columns.
    GrigliaDatiVB.Rows.Clear()
    GrigliaDatiVB.Columns.Clear()
    GrigliaDatiVB.Visible = True
  End Sub

  '------------------------------------------------------------------------------------------------------------------------------------------------
  ' Esegue operazioni specifiche eseguite durante l'evento Closing di ogni form
  '------------------------------------------------------------------------------------------------------------------------------------------------
  Public Overrides Sub EseguiClosing(ByVal sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
    MyBase.EseguiClosing(sender, e)

    ' Raising this flag makes the polling loop, the row loop and AggiungiRigaTabellaLog stop at
    ' their next check. The bar is then reset and hidden, because it belongs to the main form and
    ' outlives this window. The bar field is assigned only in ShowNoDialogConDati.
    SwRichiestaChiusuraForm_internal = True
    ProgressBarCaricamentoDati.Value = 0
    ProgressBarCaricamentoDati.Visible = False
  End Sub

  '------------------------------------------------------------------------------------------------------------------------------------------------
  ' Determina il numero di record che la query va a prelevare dalla tabella di log
  '------------------------------------------------------------------------------------------------------------------------------------------------
  Private Function CalcolaNumeroRecord() As Long
    Dim Comando As System.Data.SqlClient.SqlCommand
    Dim SqlDr As System.Data.SqlClient.SqlDataReader
    Dim ErroreSuDB As Boolean
    Dim ErroreSuLetturaSQL As Boolean
    Dim MsgErrore As String
    ' The connection string is built by SP from the server and database names stored by
    ' ShowNoDialogConDati, with the stored timeout.
    Dim SPN As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
    Dim Connessione As New System.Data.SqlClient.SqlConnection(SPN.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
    Dim NumRecord As Long

    Try
      ' An open failure is reported to the user and ends the method at once with -1.
      Connessione.Open()
    Catch ex As Exception
      ErroreSuDB = True
      MsgErrore = ex.Message
      MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      Return -1
    End Try

    If ErroreSuDB = False Then
      Comando = New System.Data.SqlClient.SqlCommand(StringaCountSQL_internal, Connessione)

      Dim ar As IAsyncResult
      Try
        ' If BeginExecuteReader throws, the error is shown and the polling and reading steps are
        ' skipped.
        ar = Comando.BeginExecuteReader()
      Catch ex As Exception
        ErroreSuDB = True
        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try

      If ErroreSuDB = False Then
        ' Busy-waits on the asynchronous result, calling DoEvents so the window keeps responding.
        ' Unlike the loading loop, this wait cannot be stopped by closing the form.
        While Not (ar.IsCompleted)
          Application.DoEvents()
        End While

        Try
          SqlDr = Comando.EndExecuteReader(ar)
        Catch ex As Exception
          ErroreSuLetturaSQL = True
          MsgErrore = ex.Message
          MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErroreSuLetturaSQL = False Then
          With SqlDr
            If .HasRows Then
              .Read()
              ' The count query must return an int in its first column, because GetInt32 is used.
              ' Only the first row is read.
              NumRecord = .GetInt32(0)
            Else
              ' A count query that returns no rows gives 0, which leaves the bar with a Maximum of
              ' zero.
              NumRecord = 0
            End If

            .Close()
          End With
        End If

      End If

      Connessione.Close()
    End If

    ' -1 is returned when the connection cannot be opened or EndExecuteReader fails. The caller then refuses to show the window.
    If ErroreSuLetturaSQL = False Then
      Return NumRecord
    Else
      Return -1
    End If
  End Function

  '------------------------------------------------------------------------------------------------------------------------------------------------
  ' Caricamento asincrono della tabella di log nella griglia "GrigliaDatiVB"
  '------------------------------------------------------------------------------------------------------------------------------------------------
  Public Sub CaricaTabellaLogAsincrona()
    Dim Comando As System.Data.SqlClient.SqlCommand
    Dim SqlDr As System.Data.SqlClient.SqlDataReader
    Dim ErroreSuDB As Boolean
    Dim ErroreSuLetturaSQL As Boolean
    Dim MsgErrore As String = ""
    Dim IndiceRecord As Long
    Dim SPN As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
    Dim Cronometro As New Stopwatch()
    Dim TestoCronometro As String = ""

    ' DoEvents in the loops below lets the user click Aggiorna again during a load. The flag makes
    ' such a second call show the warning at the end instead.
    If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
      SwCaricamentoGrigliaDatiInEsecuzione_internal = True
      GrigliaDatiVB.Rows.Clear()

      ' The two column objects are fields, so each load clears the columns and adds the same
      ' instances again.
      Call AggiungiTestataTabellaLog()

      Dim Connessione As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(SPN.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
      Try
        Connessione.Open()
      Catch ex As Exception
        ErroreSuDB = True
        MsgErrore = ex.Message
        MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try

      If ErroreSuDB = False Then
        Comando = New System.Data.SqlClient.SqlCommand(StringaQuerySQL_internal, Connessione)
        ' A CommandTimeout of 0 lets the main query run with no time limit, since the user can
        ' stop the wait by closing the form.
        Comando.CommandTimeout = 0

        Dim ar As IAsyncResult
        Try
          ar = Comando.BeginExecuteReader()
        Catch ex As Exception
          ErroreSuDB = True
          MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErroreSuDB = False Then
          Application.DoEvents()
          Text = My.Resources.Log_eventi_invio_mail + " - " + My.Resources.Caricamento_in_corso
          Cronometro.Start()
          ' Polls until the reader is ready or the form is closing. After a close request,
          ' EndExecuteReader is skipped and the connection is closed below.
          While Not (ar.IsCompleted) And SwRichiestaChiusuraForm_internal = False
            ' The title is refreshed only on passes where the elapsed milliseconds are an exact
            ' multiple of 500. For example, at 1500 ms it shows "00:01".
            If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
              ' Prefixing "00" and keeping the last two characters pads to two digits, so 7
              ' becomes "07" and 12 stays "12". Elapsed.Minutes is only the minutes part of the
              ' elapsed time.
              TestoCronometro = Strings.Right("00" + CStr(Cronometro.Elapsed.Minutes), 2)
              TestoCronometro = TestoCronometro + ":" + Strings.Right("00" + CStr(Cronometro.Elapsed.Seconds), 2)
              Text = My.Resources.Log_eventi_invio_mail + " - " + My.Resources.Caricamento_in_corso + " (" + TestoCronometro + ")"
              Application.DoEvents()
            End If
          End While

          If SwRichiestaChiusuraForm_internal = False Then
            Try
              SqlDr = Comando.EndExecuteReader(ar)
            Catch ex As Exception
              ErroreSuLetturaSQL = True
              MsgErrore = ex.Message
            End Try

            If ErroreSuLetturaSQL = False Then
              With SqlDr
                ' With an empty result, the bar is neither reset nor shown, and the title later
                ' reports 0 elements.
                If .HasRows Then
                  IndiceRecord = 0
                  ProgressBarCaricamentoDati.Value = CInt(IndiceRecord)
                  ProgressBarCaricamentoDati.Visible = True

                  Try
                    While .Read()
                      If SwRichiestaChiusuraForm_internal = False Then
                        ' Messages are pumped on rows 0, 30, 60 and so on, which balances
                        ' responsiveness against loading speed.
                        If IndiceRecord Mod 30 = 0 Then
                          Application.DoEvents()
                        End If

                        If SwRichiestaChiusuraForm_internal = False Then
                          ' On every row, the Maximum is set back to the count saved by
                          ' ShowNoDialogConDati. Any change made to the shared bar while DoEvents
                          ' ran is undone this way.
                          ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                          ProgressBarCaricamentoDati.Visible = True
                        End If

                        ' The main query must return a datetime in column 0 and a string in column
                        ' 1. The values are passed to AggiungiRigaTabellaLog through fields, not
                        ' parameters.
                        DataRiga = .GetDateTime(0)
                        RigaLog = .GetString(1)
                        AggiungiRigaTabellaLog()

                        IndiceRecord = IndiceRecord + 1

                        If SwRichiestaChiusuraForm_internal = False Then
                          ' The bar only advances while the index is within the count taken
                          ' earlier. For example, with a Maximum of 100, a 101st row is still
                          ' added but leaves the bar and title unchanged.
                          If IndiceRecord <= ProgressBarCaricamentoDati.Maximum Then
                            ProgressBarCaricamentoDati.Value = CInt(IndiceRecord)
                            TestoCronometro = Strings.Right("00" + CStr(Cronometro.Elapsed.Minutes), 2)
                            TestoCronometro = TestoCronometro + ":" + Strings.Right("00" + CStr(Cronometro.Elapsed.Seconds), 2)
                            Text = My.Resources.Log_eventi_invio_mail + " - " + My.Resources.Caricamento_in_corso + " (" + TestoCronometro + ")"
                          End If
                        End If
                      End If
                    End While
                  Catch ex As Exception
                    ' A read error ends the loop but keeps the rows already added. The reader and
                    ' connection are still closed afterwards.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                  End Try
                End If

                .Close()
              End With
            Else
              MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
          End If
        End If

        Connessione.Close()

        ' When the form is closing, the column resize and the final title with the row count are
        ' skipped.
        If SwRichiestaChiusuraForm_internal = False Then
          GrigliaDatiVB.AutoResizeColumns()
          ' The final title is the caller's title followed by the number of rows read and the
          ' lowercased Elementi resource.
          Text = CStr(TitoloFinestra_internal + " (" + CStr(IndiceRecord) + " " + (My.Resources.Elementi.ToLower) + ")")
          ProgressBarCaricamentoDati.Visible = False
        End If

        Cronometro.Stop()
      End If

      ' Cleared on every path that got past the guard, including a failed connection, so a later
      ' refresh can run.
      SwCaricamentoGrigliaDatiInEsecuzione_internal = False
    Else
      MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End If

  End Sub

  '------------------------------------------------------------------------------------------------------------------------------------------------
  ' Aggiunge la testata statica della griglia "GrigliaDatiVB" in cui visualizzare il contenuto della tabella di log
  '------------------------------------------------------------------------------------------------------------------------------------------------
  Public Sub AggiungiTestataTabellaLog()
    ' Prepara le colonne della tabella in cui visualizzare i dati
    GrigliaDatiVB.Columns.Clear()

    ' Colonna data
    ColonnaData.ValueType = DateTime.Now.GetType
    ' Combining the grid's style with Regular, whose value is 0, gives a copy of the grid font
    ' with its style unchanged.
    ColonnaData.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ' The date and time display format comes from ChiaviRegistro_public, so it follows that stored
    ' setting.
    ColonnaData.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
    ColonnaData.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    ColonnaData.HeaderText = My.Resources.Data
    ColonnaData.Name = "Data"
    ColonnaData.Visible = True
    ColonnaData.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ' Only the date column can be sorted by clicking its header. The message column is set to
    ' NotSortable.
    ColonnaData.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaData)

    ' Colonna RigaLog
    ColonnaRigaLog.ValueType = "".GetType
    ColonnaRigaLog.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaRigaLog.DefaultCellStyle.Format = ""
    ColonnaRigaLog.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    ColonnaRigaLog.HeaderText = My.Resources.Messaggio
    ColonnaRigaLog.Name = "RigaLog"
    ColonnaRigaLog.Visible = True
    ColonnaRigaLog.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaRigaLog.SortMode = DataGridViewColumnSortMode.NotSortable
    GrigliaDatiVB.Columns.Add(ColonnaRigaLog)
  End Sub

  '------------------------------------------------------------------------------------------------------------------------------------------------
  ' Aggiunge una riga dinamica della griglia "GrigliaDatiVB" in cui visualizzare il contenuto della tabella di log
  '------------------------------------------------------------------------------------------------------------------------------------------------
  Public Sub AggiungiRigaTabellaLog()

    ' Once a close is requested, no rows are added, even if the reader loop is still running.
    If SwRichiestaChiusuraForm_internal = False Then
      Dim i As Integer = GrigliaDatiVB.Rows.Add()
      Dim newrow As DataGridViewRow = GrigliaDatiVB.Rows(i)

      ' Aggiunge un valore alle celle della griglia
      GrigliaDatiVB(GrigliaDatiVB.Columns.Item("Data").Index, i).Value = DataRiga
      GrigliaDatiVB(GrigliaDatiVB.Columns.Item("RigaLog").Index, i).Value = RigaLog

      ' Columns are resized only while the new row falls within the displayed window. For example,
      ' with row 0 shown first and 20 rows visible, rows 0 to 20 cause a resize and later rows do
      ' not, which keeps large loads fast.
      If i <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
        GrigliaDatiVB.AutoResizeColumns()
      End If
    End If
  End Sub

  Private Sub MenuStripLogInvioMailAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripLogInvioMailAggiorna.Click
    ' This is the only place in this class that starts a load, so the grid is filled only when the
    ' user asks for a refresh.
    Call CaricaTabellaLogAsincrona()
  End Sub

  Private Sub FormElencoLogInvioMailEreditato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Localised texts are applied at Load. The title set here is later replaced by the loading
    ' progress and the final count.
    GlobalizzaControlli()
  End Sub

  Public Sub GlobalizzaControlli()
    Text = My.Resources.Log_eventi_invio_mail
    MenuStripLogInvioMailAggiorna.Text = My.Resources.Aggiorna
  End Sub
End Class

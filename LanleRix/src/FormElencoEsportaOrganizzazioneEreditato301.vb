' Loads rows describing devices (location, workstation, model, cost centre, contract, operating
' system, CPU, network and BIOS data) from a caller-supplied SQL query into a grid.
' ShowNoDialogConDati must run first: it stores the server, database, timeout, both queries, the
' caller's progress bar and the title in form fields, sizes the bar from the count query, and
' shows the form. CaricaTabellaEsportazioneAsincrona then rebuilds the columns, runs the data
' query asynchronously while pumping UI messages, and reads each row positionally into shared
' fields, which AggiungiRigaTabellaEsportazione writes as one grid row. A busy flag blocks
' overlapping loads, and a closing flag set by EseguiClosing ends waiting and reading early.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

''' <summary>
''' Every method here runs on the UI thread. Progress comes from polling the asynchronous command
''' and calling Application.DoEvents, so clicks, repaints and close requests run inside the loading
''' methods. That re-entrancy is why both the busy flag and SwRichiestaChiusuraForm are checked
''' again after each point where messages are pumped.
''' </summary>
Public Class FormElencoEsportaOrganizzazioneEreditato301
#Region " DICHIARAZIONI VARIABILI "


  ''' <summary>
  ''' Title given to ShowNoDialogConDati. Every later title is built on it, and GlobalizzaControlli
  ''' puts its resource title only while this is still empty. If a caller passes an empty title, the
  ''' resource title wins when the form loads.
  ''' </summary>
  Dim TitoloFinestra_internal As String = ""
  ''' <summary>
  ''' Count query, run once in ShowNoDialogConDati. Its first row must hold an int in column 0,
  ''' because GetInt32 reads it with no conversion. A query such as SELECT COUNT(*) fits, since SQL
  ''' Server returns COUNT as int.
  ''' </summary>
  Dim StringaCountSQL_internal As String
  ''' <summary>
  ''' Data query, read by CaricaTabellaEsportazioneAsincrona purely by position. It must return 67
  ''' columns in the exact order and SQL types that method reads, from index 0 up to index 66.
  ''' Reordering or adding a column in the SELECT shifts every later index.
  ''' </summary>
  Dim StringaQuerySQL_internal As String = ""
  ''' <summary>
  ''' The grid column objects are created once per form instance and added again on each load.
  ''' AggiungiTestataTabellaEsportazione clears the grid's column collection first, because a column
  ''' that still belongs to a grid cannot be added a second time. AggiungiRigaTabellaEsportazione
  ''' finds cells through each object's Index.
  ''' </summary>
  Dim ColonnaDescrizioneOrganizzazione As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneArea As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneSito As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneBuilding As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizionePiano As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneRoom As New DataGridViewTextBoxColumn

  Dim ColonnaDescrizionePostazione As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneTelefono As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneTelefono2 As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneTelefonoAbitazione As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneTelefonoAbitazione2 As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneTelefonoMobile As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneTelefonoFax As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneEMail As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneUtenteDominioAssociato As New DataGridViewTextBoxColumn
  Dim ColonnaPostazioneNotePostazione As New DataGridViewTextBoxColumn

  Dim ColonnaDescrizioneTipoHardware As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneProduttore As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneModello As New DataGridViewTextBoxColumn
  Dim ColonnaPartNumber As New DataGridViewTextBoxColumn
  Dim ColonnaNoteModello As New DataGridViewTextBoxColumn

  Dim ColonnaDescrizioneCentroCosto As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneCentroSubCosto As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneCentroSubSubCosto As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneContratto As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizionePriorità As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneCopertura As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneFornitore As New DataGridViewTextBoxColumn
  Dim ColonnaDescrizioneGruppoSupporto As New DataGridViewTextBoxColumn

  Dim ColonnaNumeroBolla As New DataGridViewTextBoxColumn
  Dim ColonnaDataBolla As New DataGridViewTextBoxColumn
  Dim ColonnaDataDecorrenzaGaranzia As New DataGridViewTextBoxColumn
  Dim ColonnaDurataGaranziaMesi As New DataGridViewTextBoxColumn

  Dim ColonnaDescrizioneHardware As New DataGridViewTextBoxColumn
  Dim ColonnaAttivaAssistenzaHardware As New DataGridViewTextBoxColumn
  Dim ColonnaAttivaAggiornamentoAutomatico As New DataGridViewTextBoxColumn
  Dim ColonnaNomeNetBIOS As New DataGridViewTextBoxColumn
  Dim ColonnaLoginUtente As New DataGridViewTextBoxColumn
  Dim ColonnaNomeUtente As New DataGridViewTextBoxColumn

  Dim ColonnaDominioWorkgroup As New DataGridViewTextBoxColumn
  Dim ColonnaNomeSistemaOperativo As New DataGridViewTextBoxColumn
  Dim ColonnaVersioneSistemaOperativo As New DataGridViewTextBoxColumn
  Dim ColonnaServicePackSistemaOperativo As New DataGridViewTextBoxColumn
  Dim ColonnaLinguaSistemaOperativo As New DataGridViewTextBoxColumn

  Dim ColonnaRAM As New DataGridViewTextBoxColumn
  Dim ColonnaTipoCPU As New DataGridViewTextBoxColumn
  Dim ColonnaNumeroCPU As New DataGridViewTextBoxColumn
  Dim ColonnaVelocitàCPU As New DataGridViewTextBoxColumn
  Dim ColonnaIndirizzoMAC As New DataGridViewTextBoxColumn
  Dim ColonnaIndirizzoIPv4 As New DataGridViewTextBoxColumn
  Dim ColonnaIndirizzoIPv6 As New DataGridViewTextBoxColumn
  Dim ColonnaSerialNumber As New DataGridViewTextBoxColumn
  Dim ColonnaMatricola As New DataGridViewTextBoxColumn
  Dim ColonnaUUID As New DataGridViewTextBoxColumn
  Dim ColonnaVersioneBIOS As New DataGridViewTextBoxColumn
  Dim ColonnaDataBIOS As New DataGridViewTextBoxColumn
  Dim ColonnaPasswordBIOS As New DataGridViewTextBoxColumn

  Dim ColonnaNote As New DataGridViewTextBoxColumn

  'dichiarazioni delle variabili da tabella
  Dim SIDOrganizzazione As Guid
  ''' <summary>
  ''' Row buffer: for each reader row, the read loop overwrites these fields and then
  ''' AggiungiRigaTabellaEsportazione reads them. They hold only the most recent row, so nothing may
  ''' run between filling them and adding the row that expects older values.
  ''' </summary>
  Dim DescrizioneOrganizzazione As String
  Dim SIDArea As Guid
  Dim DescrizioneArea As String
  Dim DescrizioneSito As String
  Dim DescrizioneBuilding As String
  Dim DescrizionePiano As String
  Dim DescrizioneRoom As String

  ''' <summary>
  ''' The area and workstation identifiers are kept together with the descriptions because
  ''' AggiungiRigaTabellaEsportazione chooses from them what the six location columns show.
  ''' </summary>
  Dim SIDPostazione As Guid
  Dim DescrizionePostazione As String
  Dim Telefono As String
  Dim Telefono2 As String
  Dim TelefonoAbitazione As String
  Dim TelefonoAbitazione2 As String
  Dim TelefonoMobile As String
  Dim TelefonoFax As String
  Dim EMail As String
  Dim UtenteDominioAssociato As String
  Dim NotePostazione As String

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
  ''' These identifiers are never displayed. Each one decides whether its description column is
  ''' filled: a value equal to GUID_SISTEMA leaves the matching cell empty.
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
  ''' Dates here are compared with DATA_DUMMY when the row is written, and a match leaves the grid
  ''' cell empty rather than showing that date.
  ''' </summary>
  Dim DataBolla As DateTime
  Dim DataDecorrenzaGaranzia As DateTime
  Dim DurataGaranziaMesi As Byte
  Dim DescrizioneHardware As String
  Dim DataUltimoAggiornamentoAutomatico As DateTime
  Dim AttivaAggiornamentoAutomatico As Boolean
  Dim AttivaAssistenzaHardware As Boolean
  Dim NomeNetBIOS As String
  Dim DataUltimaLogin As DateTime
  Dim LoginUtente As String
  Dim NomeUtente As String
  Dim DominioWorkgroup As String
  Dim NomeSistemaOperativo As String
  Dim VersioneSistemaOperativo As String
  Dim ServicePackSistemaOperativo As String
  Dim LinguaSistemaOperativo As String
  ''' <summary>
  ''' The widths follow the reader getters: RAM comes from a bigint column and NumeroCPU from a
  ''' tinyint column. VelocitàCPU is Int32 but is filled from a smallint column through GetInt16, so
  ''' its range is that of Int16.
  ''' </summary>
  Dim RAM As Int64
  Dim TipoCPU As String
  Dim NumeroCPU As Byte
  Dim VelocitàCPU As Int32
  Dim IndirizzoMAC As String
  Dim IndirizzoIPv4 As String
  Dim IndirizzoIPv6 As String
  Dim Matricola As String
  Dim SerialNumber As String
  Dim UUID As Guid
  Dim VersioneBIOS As String
  Dim DataBIOS As DateTime
  Dim PasswordBIOS As String
  Dim LoginOperatoreModifica As String
  Dim DataModifica As DateTime

  Dim Note As String

  ''' <summary>
  ''' The caller owns this bar; ShowNoDialogConDati receives it and stores a reference here. This
  ''' form only sets its Maximum, Value and Visible, and EseguiClosing resets it. Until
  ''' ShowNoDialogConDati has run the field is Nothing.
  ''' </summary>
  Dim ProgressBarCaricamentoDati As ProgressBar
  ''' <summary>
  ''' Row count from the count query. The read loop copies it back into the shared bar's Maximum on
  ''' every row, so any other change to that Maximum during a load is overwritten.
  ''' </summary>
  Dim ProgressBarMaximumSalvato As Int32 = 0
  ''' <summary>
  ''' Declared Int64 but filled by GetInt32, and then assigned to the bar's Int32 Maximum, so the
  ''' usable values stay within Int32 range.
  ''' </summary>
  Dim NumeroRecord As Int64


  ''' <summary>
  ''' Set by EseguiClosing and never cleared. The wait loop, the read loop and
  ''' AggiungiRigaTabellaEsportazione poll it, so once the form starts closing this instance adds no
  ''' more rows.
  ''' </summary>
  Dim SwRichiestaChiusuraForm As Boolean = False

#End Region 'DICHIARAZIONI VARIABILI

  ''' <summary>
  ''' Prepares a load without fetching data rows. It stores the connection settings, both queries,
  ''' the bar and the title, runs the count query to size the bar, and shows the form non-modally.
  ''' It returns True only if opening the connection, starting the count query and finishing it all
  ''' succeeded. Otherwise it shows the error text and returns False without showing the form.
  ''' CaricaTabellaEsportazioneAsincrona depends on every field set here.
  ''' </summary>
  Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String) As Boolean

    ' The busy flag is raised only by CaricaTabellaEsportazioneAsincrona. Because that method
    ' pumps messages, a second call can arrive while a load is still running. This check refuses
    ' the call, so the queries and bar in use are not swapped out halfway through a load.
    If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

      Dim Con As SqlConnection
      Dim Cmd As SqlCommand
      Dim DR As SqlDataReader
      Dim ErraoreRiscontrato As Boolean
      Dim ErraoreRiscontrato2 As Boolean
      Dim MessaggioErrore As String = ""

      ' These form-level values are what CaricaTabellaEsportazioneAsincrona later uses to open its
      ' own connection and to size and drive the bar.
      NomeServer_internal = Server
      NomeDataBase_internal = DataBase
      ConnectionTimeOut_internal = ConnTimeOut
      Dim SP As New SP(ConnectionTimeOut_internal)
      StringaCountSQL_internal = StringaCount
      StringaQuerySQL_internal = StringaQuery
      ProgressBarCaricamentoDati = ProgressBarCaricamento
      TitoloFinestra_internal = Titolo

      ' Completion handle for the asynchronous count query. It is polled below rather than waited
      ' on, so the UI stays responsive.
      Dim CantataPerResult As IAsyncResult

      ' A fresh connection serves only the count query and is closed again before the form is
      ' shown. The data load opens a connection of its own.
      Con = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
      Try
        ' A failed Open sets both flags, so every later step is skipped and only the error message
        ' is left for the final check.
        Con.Open()
      Catch ex As Exception
        ErraoreRiscontrato = True
        ErraoreRiscontrato2 = True
        MessaggioErrore = ex.Message
      End Try


      If ErraoreRiscontrato = False Then

        ' The count command keeps ADO.NET's default CommandTimeout of 30 seconds. The data command
        ' later sets 0, which means no limit, so a slow count query can fail here even though the
        ' data query would run to completion.
        Cmd = New SqlCommand(StringaCountSQL_internal, Con)
        Try
          ' A failure to start the command raises only the first flag. The End call and the
          ' reading are skipped, but the connection is still closed further down.
          CantataPerResult = Cmd.BeginExecuteReader
        Catch ex As Exception
          ErraoreRiscontrato = True
          MessaggioErrore = ex.Message
        End Try

        If ErraoreRiscontrato = False Then
          ' Busy-wait that pumps window messages until the count query completes. Unlike the data
          ' wait loop it neither sleeps nor checks the closing flag, because the form is not shown
          ' yet.
          Application.DoEvents()
          While Not CantataPerResult.IsCompleted
            Application.DoEvents()
          End While

          Try
            ' EndExecuteReader is where errors raised by the server while running the query, such
            ' as a syntax error, surface as exceptions. Such a failure raises only the second
            ' flag.
            DR = Cmd.EndExecuteReader(CantataPerResult)
          Catch ex As Exception
            ErraoreRiscontrato2 = True
            MessaggioErrore = ex.Message
          End Try

          If ErraoreRiscontrato2 = False Then

            With DR

              ' A count query that returns no row is treated as zero records.
              If .HasRows Then
                .Read()
                ' Only the first column of the first row is read. For example, a count of 1250
                ' makes the bar run from 0 to 1250 during the load.
                NumeroRecord = .GetInt32(0)

                ' The value is also saved apart from the bar, because the read loop re-applies it
                ' on every row.
                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                ProgressBarMaximumSalvato = NumeroRecord
              Else
                ' With Maximum 0, the read loop's test NumeroRigheLette <= Maximum fails from the
                ' first row on (1 <= 0). The rows are still added, but the bar and the
                ' elapsed-time title are never updated per row.
                ProgressBarCaricamentoDati.Maximum = 0
                ProgressBarMaximumSalvato = 0
              End If

              ' The reader is closed before the connection, and no further result sets are read.
              .Close()

            End With 'DR

          End If 'ErraoreRiscontrato2
        End If 'ErraoreRiscontrato

        ' Runs whenever Open succeeded, including when starting or ending the count query failed,
        ' so no path that opened the connection leaves it open.
        Con.Close()

      End If 'ErraoreRiscontrato

      ' Success requires both flags to be clear. Either flag alone means one of the three database
      ' steps failed, and MessaggioErrore holds that step's text.
      If ErraoreRiscontrato = False And ErraoreRiscontrato2 = False Then

        ' Shows the stored title followed by the reading-in-progress text, for example "Title (...
        ' text)". CaricaTabellaEsportazioneAsincrona replaces it once the load starts.
        Me.Text = TitoloFinestra_internal & " (... " & My.Resources.lettura_dei_dati_in_corso & ")"

        ' Show is modeless and returns at once. The first time, it raises Load, where
        ' GlobalizzaControlli keeps this title because TitoloFinestra_internal is already set. The
        ' rows are loaded only when CaricaTabellaEsportazioneAsincrona is called.
        Me.Show()

        ShowNoDialogConDati = True

      Else

        ' Only the message of the last failing step is shown; after a failed Open, no later step
        ' runs.
        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        ShowNoDialogConDati = False

      End If

    Else

      ' The refusal leaves the running load and all stored fields unchanged.
      MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

      ShowNoDialogConDati = False

    End If

  End Function

  ''' <summary>
  ''' Form setup run through the inherited load sequence. The grid starts empty and visible, and the
  ''' user cannot drag columns into a new order.
  ''' </summary>
  Overrides Sub EseguiLoad()

    ' The inherited setup runs first, so the settings below take effect after it and win over any
    ' it makes.
    MyBase.EseguiLoad()

    ' The Tag marks this child window with the TipoMDIChild value for this list kind.
    Me.Tag = TipoMDIChild.ELENCO_ESPORTA_ORGANIZZAZIONE

    CalcolaDimensioniInizialiFinestra()

    GrigliaDatiVB.Visible = True
    ' Column reordering by drag is turned off. Header-click sorting stays possible, because each
    ' column's SortMode is set to Automatic.
    GrigliaDatiVB.AllowUserToOrderColumns = False

    GrigliaDatiVB.Rows.Clear()

  End Sub

  ''' <summary>
  ''' Runs during form closing. It raises the closing flag so that a load still inside a DoEvents
  ''' call winds down after the call returns, and it hides and resets the caller's bar.
  ''' </summary>
  Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

    ' The inherited closing logic runs before the flag is raised.
    MyBase.EseguiClosing(sender, e)

    ' Setting the flag does not stop a load at once. The load notices it at its next check, after
    ' the pumped message that triggered closing has returned.
    SwRichiestaChiusuraForm = True

    ' This uses the bar stored by ShowNoDialogConDati, so that call must have run before the form
    ' can close.
    ProgressBarCaricamentoDati.Value = 0
    ProgressBarCaricamentoDati.Visible = False

  End Sub

  ''' <summary>
  ''' Runs the data query and fills the grid. It sets the busy flag, rebuilds the columns, opens a
  ''' connection, starts the query with no timeout, and polls until it completes while updating an
  ''' elapsed-time title. It then reads each row into the shared fields and adds it to the grid,
  ''' updating the bar. It ends by sizing the columns, showing the row count and a completion
  ''' message. Each error is reported with a message box, and the busy flag is cleared on every path
  ''' that passes the guard.
  ''' </summary>
  Sub CaricaTabellaEsportazioneAsincrona()
    Dim Con As SqlConnection
    Dim Cmd As SqlCommand
    Dim DR As SqlDataReader

    Dim ErraoreRiscontrato As Boolean
    Dim ErraoreRiscontrato2 As Boolean
    Dim NumeroRigheLette As Long
    Dim IndiceColonnaLetta As Int32
    Dim SP As New SP(ConnectionTimeOut_internal)
    ' Timing starts only after the data command has been started. The same stopwatch therefore
    ' measures both the wait and the row reading in the titles.
    Dim StpWch As New Stopwatch
    Dim DurataTempo As String = ""

    Dim CantataPerResult As IAsyncResult

    ' Refuses a nested load, which could otherwise start from a message pumped inside the wait or
    ' read loop.
    If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

      ' Raised before any message is pumped below, so ShowNoDialogConDati and this method both
      ' refuse to run again until the flag is cleared near the end.
      SwCaricamentoGrigliaDatiInEsecuzione_internal = True

      ' AggiungiTestataTabellaEsportazione clears the rows again along with the columns. Clearing
      ' the rows here first empties the grid before any new column is configured.
      GrigliaDatiVB.Rows.Clear()

      ' The columns must exist before any row is written, since AggiungiRigaTabellaEsportazione
      ' addresses cells through each column's Index.
      AggiungiTestataTabellaEsportazione()

      ' NumeroRigheLette is still 0 here, and 0 Mod 30 is 0, so this always pumps messages and
      ' lets the new header paint before the connection opens.
      If NumeroRigheLette Mod 30 = 0 Then
        Application.DoEvents()
      End If

      ' The connection is built from the server and database that ShowNoDialogConDati stored.
      Con = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
      Try
        Con.Open()
      Catch ex As Exception
        ErraoreRiscontrato = True
        Dim MessaggioErrore As String = ex.Message
        ' Resets the title before showing the error, so the window no longer claims that reading
        ' is in progress. The busy flag is still cleared further down.
        Text = TitoloFinestra_internal
        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try


      If ErraoreRiscontrato = False Then

        ' Uses the data query stored by ShowNoDialogConDati. Its column layout must match the
        ' positional reads below.
        Cmd = New SqlCommand(StringaQuerySQL_internal, Con)

        ' 0 means no command timeout, so a long export is never cut off by the client. The only
        ' way to stop a slow query is to close the form, which cancels the command.
        Cmd.CommandTimeout = 0

        Try
          ' If the command cannot be started, the connection is closed right here, because the
          ' Close further down runs only on the path where the command started.
          CantataPerResult = Cmd.BeginExecuteReader()
        Catch ex As Exception
          ErraoreRiscontrato = True
          Con.Close()
          Text = TitoloFinestra_internal
          MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErraoreRiscontrato = False Then

          ' Lets the window repaint before the title changes to the loading text.
          Application.DoEvents()

          Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso

          StpWch.Start()
          ' Elapsed milliseconds at the last title refresh, used to limit how often the title is
          ' rewritten.
          Dim UltimoAggiornamentoTitolo As Long = 0

          ' Waits for the query while keeping the UI alive. It also leaves as soon as the closing
          ' flag is raised, without waiting for the server.
          While CantataPerResult.IsCompleted = False And SwRichiestaChiusuraForm = False
            ' Throttle: with 10 ms sleeps the loop runs roughly 100 times a second, but the title
            ' changes at most once per 500 ms. The first refresh comes about half a second after
            ' the start.
            If StpWch.ElapsedMilliseconds - UltimoAggiornamentoTitolo >= 500 Then
              UltimoAggiornamentoTitolo = StpWch.ElapsedMilliseconds
              ' Uses the Minutes and Seconds parts of the elapsed time, each padded to two digits.
              ' For example, 125 s gives 2 and 5, so "02:05". Hours are not shown, so 1 h 2 min 5
              ' s also displays "02:05".
              DurataTempo = Strings.Right("00" & StpWch.Elapsed.Minutes, 2)
              DurataTempo = DurataTempo & ":" & Strings.Right("00" & StpWch.Elapsed.Seconds, 2)
              Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso & " (" & DurataTempo & ")"
            End If
            Application.DoEvents()
            ' The short sleep keeps the wait from spinning a CPU core at full load while messages
            ' are still handled about every 10 ms.
            System.Threading.Thread.Sleep(10)

          End While

          ' Reached either when the query completed or when closing was requested. In the second
          ' case the Else branch cancels the command and closes the connection without ending the
          ' asynchronous call.
          If SwRichiestaChiusuraForm = False Then

            Try
              ' Server-side errors from the data query surface here. On failure no rows are read,
              ' but the connection is closed, the title is updated, and the completion message is
              ' skipped.
              DR = Cmd.EndExecuteReader(CantataPerResult)
            Catch ex As Exception
              ErraoreRiscontrato2 = True
              Dim MessaggioErrore As String = ex.Message
              MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            ' All row handling below needs an open reader. Its failure path skips straight to
            ' closing the connection.
            If ErraoreRiscontrato2 = False Then

              With DR

                ' With no rows, nothing is added, the bar stays as it was, and the final title
                ' reports 0 items followed by the completion message.
                If .HasRows Then

                  NumeroRigheLette = 0

                  ' The bar is shown starting at 0 before the first row. Each row then sets it to
                  ' the running count.
                  ProgressBarCaricamentoDati.Visible = True
                  ProgressBarCaricamentoDati.Value = NumeroRigheLette

                  Try
                    While SwRichiestaChiusuraForm = False AndAlso .Read
                      ' Once closing is requested, the loop stops at the next Read, and no further
                      ' row is added and no progress is shown.
                      If SwRichiestaChiusuraForm = False Then

                        ' The test uses the count before the increment, so messages are pumped on
                        ' rows 0, 30, 60 and so on. With 100 rows that is 4 pumps, at counts 0,
                        ' 30, 60 and 90.
                        If NumeroRigheLette Mod 30 = 0 Then
                          Application.DoEvents()
                        End If

                        ' Checked again because the DoEvents call just above may have run the
                        ' close handler.
                        If SwRichiestaChiusuraForm = False Then
                          ' Re-applied on every row from the saved count, so the bar's range stays
                          ' the one from the count query even if something else sharing the bar
                          ' changed it.
                          ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                          ProgressBarCaricamentoDati.Visible = True
                        End If

                        ' The index restarts at 0 for each row and advances by one per field. The
                        ' reads below must follow the SELECT order of the data query exactly.
                        IndiceColonnaLetta = 0
                        ' Strings.Trim removes leading and trailing spaces, for example the
                        ' padding of char columns. GetString throws on a NULL or non-string
                        ' column, and such an error ends the whole read loop through the outer
                        ' Catch.
                        DescrizioneOrganizzazione = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' GetGuid requires a uniqueidentifier column. The area identifier decides
                        ' how the six location columns of the row are shown.
                        SIDArea = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        DescrizioneArea = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneSito = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneBuilding = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizionePiano = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneRoom = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' The workstation identifier is checked only when the area equals
                        ' GUID_SISTEMA, where it chooses between an empty green cell and the red
                        ' Scarico text.
                        SIDPostazione = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        DescrizionePostazione = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        Telefono = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        Telefono2 = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' The reader order here is mobile, fax, then the two home numbers. The
                        ' grid orders its columns separately, since cells are matched by column
                        ' Index.
                        TelefonoMobile = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        TelefonoFax = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        TelefonoAbitazione = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        TelefonoAbitazione2 = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        EMail = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' This is the only field whose read failure is tolerated: a NULL or
                        ' unreadable value becomes an empty string instead of aborting the load.
                        Try
                          UtenteDominioAssociato = Trim(.GetString(IndiceColonnaLetta))
                        Catch ex As Exception
                          UtenteDominioAssociato = ""
                        End Try

                        IndiceColonnaLetta += 1
                        NotePostazione = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneTipoHardware = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneProduttore = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneModello = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        PartNumber = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        NoteModello = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneCentroCosto = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneCentroSubCosto = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneCentroSubSubCosto = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneContratto = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizionePriorità = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneCopertura = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneFornitore = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DescrizioneGruppoSupporto = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' Seven identifiers in a row, at indexes 31 to 37. Each one gates the
                        ' description column or columns it belongs to when the row is written.
                        SIDTipoHardware = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        SIDCentroCosto = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        SIDContratto = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        SIDPriorità = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        SIDCopertura = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        SIDFornitore = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        SIDGruppoSupporto = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        NumeroBolla = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' GetDateTime requires a date/time column and throws on NULL. The value is
                        ' compared with DATA_DUMMY later to decide whether the cell stays empty.
                        DataBolla = .GetDateTime(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        DataDecorrenzaGaranzia = .GetDateTime(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        ' GetByte requires a tinyint column, which holds values from 0 to 255.
                        DurataGaranziaMesi = .GetByte(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        DescrizioneHardware = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' GetBoolean requires a bit column. Both flags are later written as 1 or
                        ' 0.
                        AttivaAssistenzaHardware = .GetBoolean(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        AttivaAggiornamentoAutomatico = .GetBoolean(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        NomeNetBIOS = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        LoginUtente = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        NomeUtente = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DominioWorkgroup = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        NomeSistemaOperativo = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        VersioneSistemaOperativo = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ServicePackSistemaOperativo = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        LinguaSistemaOperativo = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' GetInt64 requires a bigint column.
                        RAM = .GetInt64(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        TipoCPU = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        NumeroCPU = .GetByte(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        ' GetInt16 requires a smallint column. The result is widened into the
                        ' Int32 field without changing its value.
                        VelocitàCPU = .GetInt16(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        IndirizzoMAC = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        IndirizzoIPv4 = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        IndirizzoIPv6 = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        Matricola = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        SerialNumber = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' Read as a Guid. Only at write time is it turned into text, and it is
                        ' left empty when it equals GUID_NULLO.
                        UUID = .GetGuid(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        VersioneBIOS = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        DataBIOS = .GetDateTime(IndiceColonnaLetta)

                        IndiceColonnaLetta += 1
                        PasswordBIOS = Trim(.GetString(IndiceColonnaLetta))

                        IndiceColonnaLetta += 1
                        ' Index 66 is the last column read, so the data query must return at least
                        ' 67 columns.
                        Note = Trim(.GetString(IndiceColonnaLetta))

                        ' Writes the fields just read as a new grid row. That call checks the
                        ' closing flag again and adds nothing if it is set.
                        AggiungiRigaTabellaEsportazione()

                        'Se la routine AggiungiRigaTabellaEsportazione non rileva la richiesta di chiusura della finestra eseguo le sotro routine
                        NumeroRigheLette += 1

                        ' After a close request the bar and title are left alone. The loop then
                        ' stops at its next Read.
                        If SwRichiestaChiusuraForm = False Then
                          ' Assigning a Value above Maximum throws ArgumentOutOfRangeException, so
                          ' rows beyond the counted total skip the update. For example, with a
                          ' count of 100 and 103 rows returned, rows 101 to 103 are added without
                          ' moving the bar.
                          If NumeroRigheLette <= ProgressBarCaricamentoDati.Maximum Then

                            ProgressBarCaricamentoDati.Value = NumeroRigheLette

                            ' Unlike the wait loop, this title refresh is not throttled: it is
                            ' rebuilt on every counted row, in the same mm:ss form.
                            DurataTempo = Strings.Right("00" & StpWch.Elapsed.Minutes, 2)
                            DurataTempo = DurataTempo & ":" & Strings.Right("00" & StpWch.Elapsed.Seconds, 2)
                            Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso & " (" & DurataTempo & ")"

                          End If
                        End If

                      End If

                    End While 'righe

                  Catch ex As Exception

                    ' Any read or write error in a row ends the loop after this message. The rows
                    ' added so far stay in the grid, and the steps after the loop still run,
                    ' including the completion message.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                  End Try 'try generico

                End If 'Hasrow

                ' Cancelling before closing the reader stops the server from sending the rest of
                ' the results, because closing a SqlDataReader reads out any rows left. Without
                ' the Cancel, closing mid-export would wait for the whole result.
                If SwRichiestaChiusuraForm Then Cmd.Cancel()
                .Close()

              End With 'DR

            End If 'ErraoreRiscontrato2

            ' Closes the connection after a successful start, whether reading finished, failed or
            ' stopped for closing.
            Con.Close()

            ' This interim title stays in place while the columns are measured below. After a
            ' close request it is the last title set.
            Text = TitoloFinestra_internal & " (...... " & My.Resources.Impostazione_colonne & ")"

            ' Pumps messages so the interim title paints before the potentially slow column
            ' sizing.
            Application.DoEvents()

            If SwRichiestaChiusuraForm = False Then
              ' A single resize over every loaded row once reading is over. During loading,
              ' columns were resized only while new rows were near the visible area.
              GrigliaDatiVB.AutoResizeColumns()
              ProgressBarCaricamentoDati.Visible = False
              ' Final title: the stored title with the row count and the lowercased item word, for
              ' example "Title (1250 items)" after 1250 rows.
              Text = TitoloFinestra_internal & " (" & NumeroRigheLette & " " & My.Resources.Elementi.ToLower & ")"

              ' The completion message is skipped only when ending the query failed. An error
              ' inside the read loop still ends with this message.
              If ErraoreRiscontrato2 = False Then MsgBox(My.Resources.Il_processo_di_esportazione_dei_dati_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If

          Else
            ' Closing was requested while the query was still running, so EndExecuteReader is
            ' never called. The command is cancelled and the connection closed at once.
            Cmd.Cancel()
            Con.Close()
          End If 'SwRichiestaChiusuraForm

        End If 'ErraoreRiscontrato

      End If 'ErraoreRiscontrato

      ' Cleared on every path that passed the guard, including failed Opens and failed starts, so
      ' a later load is not refused.
      SwCaricamentoGrigliaDatiInEsecuzione_internal = False

      StpWch.Stop()

    Else

      ' Same refusal text as in ShowNoDialogConDati. Nothing of the running load is touched.
      MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

    End If

  End Sub

  ''' <summary>
  ''' Rebuilds the 58 grid columns. Their order of addition sets each Index, which
  ''' AggiungiRigaTabellaEsportazione uses to reach cells. That order leaves out the 9 identifiers
  ''' read from the query and also differs from the reader: the query gives Matricola before
  ''' SerialNumber, while the grid shows SerialNumber first.
  ''' </summary>
  Private Sub AggiungiTestataTabellaEsportazione()

    Dim IX As Int32

    ' Rows go before columns: clearing the columns removes the column objects from the grid, so
    ' the same field instances can be added again below on every load.
    GrigliaDatiVB.Rows.Clear()
    GrigliaDatiVB.Columns.Clear()

    ' "".GetType gives String, the value type of every text column.
    ColonnaDescrizioneOrganizzazione.ValueType = "".GetType

    ' FontStyle.Regular has the value 0, so OR-ing it leaves the grid font's style unchanged; a
    ' Bold grid font stays Bold. A new Font object is made for each column on each load.
    ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
    ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ' Header texts come from resources, so they follow the application's language. The column
    ' identity stays in Name.
    ColonnaDescrizioneOrganizzazione.HeaderText = My.Resources.Organizzazione
    ' AggiungiRigaTabellaEsportazione addresses cells through the column object's Index, not
    ' through this Name.
    ColonnaDescrizioneOrganizzazione.Name = "DescrizioneOrganizzazione"

    ColonnaDescrizioneOrganizzazione.Visible = True
    ' NotSet leaves the column to the grid-wide auto-size setting. The actual widths come from the
    ' AutoResizeColumns calls made while and after loading.
    ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ' Automatic lets the user sort by clicking a header. With these unbound rows, a sort reorders
    ' the row objects in the grid.
    ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

    ColonnaDescrizioneArea.ValueType = "".GetType

    ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
    ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneArea.HeaderText = My.Resources.Area
    ColonnaDescrizioneArea.Name = "DescrizioneArea"

    ColonnaDescrizioneArea.Visible = True
    ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)

    ColonnaDescrizioneSito.ValueType = "".GetType

    ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
    ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneSito.HeaderText = My.Resources.Sito
    ColonnaDescrizioneSito.Name = "DescrizioneSito"

    ColonnaDescrizioneSito.Visible = True
    ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)

    ColonnaDescrizioneBuilding.ValueType = "".GetType

    ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
    ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneBuilding.HeaderText = My.Resources.Building
    ColonnaDescrizioneBuilding.Name = "DescrizioneBuilding"

    ColonnaDescrizioneBuilding.Visible = True
    ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)

    ColonnaDescrizionePiano.ValueType = "".GetType

    ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
    ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizionePiano.HeaderText = My.Resources.Piano
    ColonnaDescrizionePiano.Name = "DescrizionePiano"

    ColonnaDescrizionePiano.Visible = True
    ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)

    ColonnaDescrizioneRoom.ValueType = "".GetType

    ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
    ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneRoom.HeaderText = My.Resources.Room
    ColonnaDescrizioneRoom.Name = "DescrizioneRoom"

    ColonnaDescrizioneRoom.Visible = True
    ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)

    ColonnaDescrizionePostazione.ValueType = "".GetType

    ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
    ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizionePostazione.HeaderText = My.Resources.Postazione
    ColonnaDescrizionePostazione.Name = "DescrizionePostazione"

    ColonnaDescrizionePostazione.Visible = True
    ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)

    ColonnaPostazioneTelefono.ValueType = "".GetType

    ColonnaPostazioneTelefono.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneTelefono.DefaultCellStyle.Format = ""
    ColonnaPostazioneTelefono.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneTelefono.HeaderText = My.Resources.Telefono
    ColonnaPostazioneTelefono.Name = "PostazioneTelefono"

    ColonnaPostazioneTelefono.Visible = True
    ColonnaPostazioneTelefono.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneTelefono.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefono)

    ColonnaPostazioneTelefono2.ValueType = "".GetType

    ColonnaPostazioneTelefono2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneTelefono2.DefaultCellStyle.Format = ""
    ColonnaPostazioneTelefono2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ' The " (2)" suffix keeps the second phone header distinct, since both columns use the same
    ' resource text.
    ColonnaPostazioneTelefono2.HeaderText = My.Resources.Telefono & " (2)"
    ColonnaPostazioneTelefono2.Name = "PostazioneTelefono2"

    ColonnaPostazioneTelefono2.Visible = True
    ColonnaPostazioneTelefono2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneTelefono2.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefono2)

    ColonnaPostazioneTelefonoMobile.ValueType = "".GetType

    ColonnaPostazioneTelefonoMobile.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneTelefonoMobile.DefaultCellStyle.Format = ""
    ColonnaPostazioneTelefonoMobile.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneTelefonoMobile.HeaderText = My.Resources.Telefono_mobile
    ColonnaPostazioneTelefonoMobile.Name = "PostazioneTelefonomobile"

    ColonnaPostazioneTelefonoMobile.Visible = True
    ColonnaPostazioneTelefonoMobile.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneTelefonoMobile.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoMobile)

    ColonnaPostazioneTelefonoFax.ValueType = "".GetType

    ColonnaPostazioneTelefonoFax.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneTelefonoFax.DefaultCellStyle.Format = ""
    ColonnaPostazioneTelefonoFax.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneTelefonoFax.HeaderText = My.Resources.Fax
    ColonnaPostazioneTelefonoFax.Name = "PostazioneTelefonofax"

    ColonnaPostazioneTelefonoFax.Visible = True
    ColonnaPostazioneTelefonoFax.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneTelefonoFax.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoFax)

    ColonnaPostazioneTelefonoAbitazione.ValueType = "".GetType

    ColonnaPostazioneTelefonoAbitazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneTelefonoAbitazione.DefaultCellStyle.Format = ""
    ColonnaPostazioneTelefonoAbitazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneTelefonoAbitazione.HeaderText = My.Resources.Telefono_abitazione
    ColonnaPostazioneTelefonoAbitazione.Name = "PostazioneTelefonoAbitazione"

    ColonnaPostazioneTelefonoAbitazione.Visible = True
    ColonnaPostazioneTelefonoAbitazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneTelefonoAbitazione.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoAbitazione)

    ColonnaPostazioneTelefonoAbitazione2.ValueType = "".GetType

    ColonnaPostazioneTelefonoAbitazione2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneTelefonoAbitazione2.DefaultCellStyle.Format = ""
    ColonnaPostazioneTelefonoAbitazione2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneTelefonoAbitazione2.HeaderText = My.Resources.Telefono_abitazione & " (2)"
    ColonnaPostazioneTelefonoAbitazione2.Name = "PostazioneTelefonoAbitazione2"

    ColonnaPostazioneTelefonoAbitazione2.Visible = True
    ColonnaPostazioneTelefonoAbitazione2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneTelefonoAbitazione2.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneTelefonoAbitazione2)

    ColonnaPostazioneEMail.ValueType = "".GetType

    ColonnaPostazioneEMail.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneEMail.DefaultCellStyle.Format = ""
    ColonnaPostazioneEMail.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneEMail.HeaderText = My.Resources.eMail
    ColonnaPostazioneEMail.Name = "PostazioneEMail"

    ColonnaPostazioneEMail.Visible = True
    ColonnaPostazioneEMail.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneEMail.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneEMail)

    ColonnaPostazioneUtenteDominioAssociato.ValueType = "".GetType

    ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Format = ""
    ColonnaPostazioneUtenteDominioAssociato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneUtenteDominioAssociato.HeaderText = My.Resources.Utente_associato
    ColonnaPostazioneUtenteDominioAssociato.Name = "UtenteDominioAssociato"

    ColonnaPostazioneUtenteDominioAssociato.Visible = True
    ColonnaPostazioneUtenteDominioAssociato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneUtenteDominioAssociato.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneUtenteDominioAssociato)

    ColonnaPostazioneNotePostazione.ValueType = "".GetType

    ColonnaPostazioneNotePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPostazioneNotePostazione.DefaultCellStyle.Format = ""
    ColonnaPostazioneNotePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPostazioneNotePostazione.HeaderText = My.Resources.Note_postazione
    ColonnaPostazioneNotePostazione.Name = "NotePostazione"

    ColonnaPostazioneNotePostazione.Visible = True
    ColonnaPostazioneNotePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPostazioneNotePostazione.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPostazioneNotePostazione)

    ColonnaDescrizioneTipoHardware.ValueType = "".GetType

    ColonnaDescrizioneTipoHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneTipoHardware.DefaultCellStyle.Format = ""
    ColonnaDescrizioneTipoHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneTipoHardware.HeaderText = My.Resources.Tipo
    ColonnaDescrizioneTipoHardware.Name = "DescrizioneTipoHardware"

    ColonnaDescrizioneTipoHardware.Visible = True
    ColonnaDescrizioneTipoHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneTipoHardware.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)

    ColonnaDescrizioneProduttore.ValueType = "".GetType

    ColonnaDescrizioneProduttore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneProduttore.DefaultCellStyle.Format = ""
    ColonnaDescrizioneProduttore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneProduttore.HeaderText = My.Resources.Produttore
    ColonnaDescrizioneProduttore.Name = "DescrizioneProduttore"

    ColonnaDescrizioneProduttore.Visible = True
    ColonnaDescrizioneProduttore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneProduttore.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttore)

    ColonnaDescrizioneModello.ValueType = "".GetType

    ColonnaDescrizioneModello.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneModello.DefaultCellStyle.Format = ""
    ColonnaDescrizioneModello.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneModello.HeaderText = My.Resources.Modello
    ColonnaDescrizioneModello.Name = "DescrizioneModello"

    ColonnaDescrizioneModello.Visible = True
    ColonnaDescrizioneModello.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneModello.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModello)

    ColonnaPartNumber.ValueType = "".GetType

    ColonnaPartNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPartNumber.DefaultCellStyle.Format = ""
    ColonnaPartNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPartNumber.HeaderText = My.Resources.Part_number
    ColonnaPartNumber.Name = "PartNumber"

    ColonnaPartNumber.Visible = True
    ColonnaPartNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPartNumber.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPartNumber)

    ColonnaNoteModello.ValueType = "".GetType

    ColonnaNoteModello.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaNoteModello.DefaultCellStyle.Format = ""
    ColonnaNoteModello.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaNoteModello.HeaderText = My.Resources.Note_modello
    ColonnaNoteModello.Name = "NoteModello"

    ColonnaNoteModello.Visible = True
    ColonnaNoteModello.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaNoteModello.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaNoteModello)

    ColonnaDescrizioneCentroCosto.ValueType = "".GetType

    ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
    ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneCentroCosto.HeaderText = My.Resources.Centro_costo
    ColonnaDescrizioneCentroCosto.Name = "DescrizioneCentroCosto"

    ColonnaDescrizioneCentroCosto.Visible = True
    ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)

    ColonnaDescrizioneCentroSubCosto.ValueType = "".GetType

    ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
    ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneCentroSubCosto.HeaderText = My.Resources.Sub_costo
    ColonnaDescrizioneCentroSubCosto.Name = "DescrizioneCentroSubCosto"

    ColonnaDescrizioneCentroSubCosto.Visible = True
    ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)

    ColonnaDescrizioneCentroSubSubCosto.ValueType = "".GetType

    ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
    ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneCentroSubSubCosto.HeaderText = My.Resources.Sub_sub_costo
    ColonnaDescrizioneCentroSubSubCosto.Name = "DescrizioneCentroSubSubCosto"

    ColonnaDescrizioneCentroSubSubCosto.Visible = True
    ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)

    ColonnaDescrizioneContratto.ValueType = "".GetType

    ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
    ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneContratto.HeaderText = My.Resources.Contratto
    ColonnaDescrizioneContratto.Name = "DescrizioneContratto"

    ColonnaDescrizioneContratto.Visible = True
    ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

    ColonnaDescrizionePriorità.ValueType = "".GetType

    ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
    ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizionePriorità.HeaderText = My.Resources.Priorità
    ColonnaDescrizionePriorità.Name = "DescrizionePriorità"

    ColonnaDescrizionePriorità.Visible = True
    ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

    ColonnaDescrizioneCopertura.ValueType = "".GetType

    ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
    ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneCopertura.HeaderText = My.Resources.Copertura
    ColonnaDescrizioneCopertura.Name = "DescrizioneCopertura"

    ColonnaDescrizioneCopertura.Visible = True
    ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

    ColonnaDescrizioneFornitore.ValueType = "".GetType

    ColonnaDescrizioneFornitore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneFornitore.DefaultCellStyle.Format = ""
    ColonnaDescrizioneFornitore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneFornitore.HeaderText = My.Resources.Fornitore
    ColonnaDescrizioneFornitore.Name = "DescrizioneFornitore"

    ColonnaDescrizioneFornitore.Visible = True
    ColonnaDescrizioneFornitore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneFornitore.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore)

    ColonnaDescrizioneGruppoSupporto.ValueType = "".GetType

    ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
    ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneGruppoSupporto.HeaderText = My.Resources.Gruppo_supporto
    ColonnaDescrizioneGruppoSupporto.Name = "DescrizioneGruppoSupporto"

    ColonnaDescrizioneGruppoSupporto.Visible = True
    ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

    ColonnaNumeroBolla.ValueType = "".GetType

    ColonnaNumeroBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaNumeroBolla.DefaultCellStyle.Format = ""
    ColonnaNumeroBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaNumeroBolla.HeaderText = My.Resources.Documento_contabile
    ColonnaNumeroBolla.Name = "NumeroBolla"

    ColonnaNumeroBolla.Visible = True
    ColonnaNumeroBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaNumeroBolla.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)

    ' DateTime value type with a day/month/year pattern. For example, 5 March 2021 shows as
    ' 05/03/2021 when the culture's date separator is a slash, because "/" in a custom format
    ' stands for that separator.
    ColonnaDataBolla.ValueType = GetType(DateTime)

    ColonnaDataBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDataBolla.DefaultCellStyle.Format = "dd/MM/yyyy"
    ColonnaDataBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDataBolla.HeaderText = My.Resources.Data_documento
    ColonnaDataBolla.Name = "DataBolla"

    ColonnaDataBolla.Visible = True
    ColonnaDataBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDataBolla.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDataBolla)

    ColonnaDataDecorrenzaGaranzia.ValueType = "".GetType

    ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Format = "dd/MM/yyyy"
    ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDataDecorrenzaGaranzia.HeaderText = My.Resources.Decorrenza_garanzia
    ColonnaDataDecorrenzaGaranzia.Name = "DataDecorrenzaGaranzia"

    ColonnaDataDecorrenzaGaranzia.Visible = True
    ColonnaDataDecorrenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDataDecorrenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)

    ' IX is used only for its type, Int32. The duration is read as a Byte and stored into this
    ' Int32 column.
    ColonnaDurataGaranziaMesi.ValueType = IX.GetType

    ColonnaDurataGaranziaMesi.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDurataGaranziaMesi.DefaultCellStyle.Format = ""
    ColonnaDurataGaranziaMesi.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDurataGaranziaMesi.HeaderText = My.Resources.Durata_mesi
    ColonnaDurataGaranziaMesi.Name = "DurataGaranziaMesi"

    ColonnaDurataGaranziaMesi.Visible = True
    ColonnaDurataGaranziaMesi.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDurataGaranziaMesi.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)

    ColonnaDescrizioneHardware.ValueType = "".GetType

    ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
    ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDescrizioneHardware.HeaderText = My.Resources.Descrizione_hardware
    ColonnaDescrizioneHardware.Name = "DescrizioneHardware"

    ColonnaDescrizioneHardware.Visible = True
    ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)

    ' Boolean value type. AggiungiRigaTabellaEsportazione writes 1 or 0 into this column's cells.
    ColonnaAttivaAssistenzaHardware.ValueType = False.GetType

    ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Format = ""
    ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaAttivaAssistenzaHardware.HeaderText = My.Resources.Assistenza
    ColonnaAttivaAssistenzaHardware.Name = "AttivaAssistenzaHardware"

    ColonnaAttivaAssistenzaHardware.Visible = True
    ColonnaAttivaAssistenzaHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaAttivaAssistenzaHardware.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenzaHardware)

    ColonnaAttivaAggiornamentoAutomatico.ValueType = False.GetType

    ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = ""
    ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaAttivaAggiornamentoAutomatico.HeaderText = My.Resources.Aggiornamento
    ColonnaAttivaAggiornamentoAutomatico.Name = "AttivaAggiornamentoAutomatico"

    ColonnaAttivaAggiornamentoAutomatico.Visible = True
    ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaAttivaAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)

    ColonnaNomeNetBIOS.ValueType = "".GetType

    ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaNomeNetBIOS.DefaultCellStyle.Format = ""
    ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaNomeNetBIOS.HeaderText = My.Resources.Nome_NetBIOS
    ColonnaNomeNetBIOS.Name = "NomeNetBIOS"

    ColonnaNomeNetBIOS.Visible = True
    ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)

    ColonnaLoginUtente.ValueType = "".GetType

    ColonnaLoginUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaLoginUtente.DefaultCellStyle.Format = ""
    ColonnaLoginUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaLoginUtente.HeaderText = My.Resources.Login_utente
    ColonnaLoginUtente.Name = "LoginUtente"

    ColonnaLoginUtente.Visible = True
    ColonnaLoginUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaLoginUtente.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)

    ColonnaNomeUtente.ValueType = "".GetType

    ColonnaNomeUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaNomeUtente.DefaultCellStyle.Format = ""
    ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaNomeUtente.HeaderText = My.Resources.Descrizione_utente
    ColonnaNomeUtente.Name = "NomeUtente"

    ColonnaNomeUtente.Visible = True
    ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)

    ColonnaDominioWorkgroup.ValueType = "".GetType

    ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
    ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDominioWorkgroup.HeaderText = My.Resources.Dominio_Workgroup
    ColonnaDominioWorkgroup.Name = "DominioWorkgroup"

    ColonnaDominioWorkgroup.Visible = True
    ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)

    ColonnaNomeSistemaOperativo.ValueType = "".GetType

    ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
    ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaNomeSistemaOperativo.HeaderText = My.Resources.Sistema_operativo
    ColonnaNomeSistemaOperativo.Name = "NomeSistemaOperativo"

    ColonnaNomeSistemaOperativo.Visible = True
    ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)

    ColonnaVersioneSistemaOperativo.ValueType = "".GetType

    ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
    ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaVersioneSistemaOperativo.HeaderText = My.Resources.Versione
    ColonnaVersioneSistemaOperativo.Name = "VersioneSistemaOperativo"

    ColonnaVersioneSistemaOperativo.Visible = True
    ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)

    ColonnaServicePackSistemaOperativo.ValueType = "".GetType

    ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
    ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaServicePackSistemaOperativo.HeaderText = My.Resources.Service_Pack
    ColonnaServicePackSistemaOperativo.Name = "ServicePackSistemaOperativo"

    ColonnaServicePackSistemaOperativo.Visible = True
    ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)

    ColonnaLinguaSistemaOperativo.ValueType = "".GetType

    ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
    ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaLinguaSistemaOperativo.HeaderText = My.Resources.Lingua
    ColonnaLinguaSistemaOperativo.Name = "LinguaSistemaOperativo"

    ColonnaLinguaSistemaOperativo.Visible = True
    ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)

    ' New Int64().GetType gives Int64. The header says the values are bytes, so 8 GiB appears as
    ' 8589934592.
    ColonnaRAM.ValueType = New Int64().GetType

    ColonnaRAM.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaRAM.DefaultCellStyle.Format = ""
    ColonnaRAM.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ' The " (bytes)" unit suffix is a fixed literal and is not taken from resources.
    ColonnaRAM.HeaderText = My.Resources.Memoria & " (bytes)"
    ColonnaRAM.Name = "RAM"

    ColonnaRAM.Visible = True
    ColonnaRAM.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaRAM.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaRAM)

    ColonnaTipoCPU.ValueType = "".GetType

    ColonnaTipoCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaTipoCPU.DefaultCellStyle.Format = ""
    ColonnaTipoCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaTipoCPU.HeaderText = My.Resources.Tipo_CPU
    ColonnaTipoCPU.Name = "TipoCPU"

    ColonnaTipoCPU.Visible = True
    ColonnaTipoCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaTipoCPU.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)

    ' The type comes from the Byte field NumeroCPU, so the column's value type matches what is
    ' written into it.
    ColonnaNumeroCPU.ValueType = NumeroCPU.GetType

    ColonnaNumeroCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaNumeroCPU.DefaultCellStyle.Format = ""
    ColonnaNumeroCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaNumeroCPU.HeaderText = My.Resources.Numero_CPU
    ColonnaNumeroCPU.Name = "NumeroCPU"

    ColonnaNumeroCPU.Visible = True
    ColonnaNumeroCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaNumeroCPU.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)

    ' Int32 through IX. The speed is read as a 16-bit value, so every stored value fits this type.
    ColonnaVelocitàCPU.ValueType = IX.GetType

    ColonnaVelocitàCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaVelocitàCPU.DefaultCellStyle.Format = ""
    ColonnaVelocitàCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ' The " (mhz)" unit suffix is a fixed literal and is not taken from resources.
    ColonnaVelocitàCPU.HeaderText = My.Resources.Velocità & " (mhz)"
    ColonnaVelocitàCPU.Name = "VelocitàCPU"

    ColonnaVelocitàCPU.Visible = True
    ColonnaVelocitàCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaVelocitàCPU.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)

    ColonnaIndirizzoMAC.ValueType = "".GetType

    ColonnaIndirizzoMAC.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaIndirizzoMAC.DefaultCellStyle.Format = ""
    ColonnaIndirizzoMAC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaIndirizzoMAC.HeaderText = My.Resources.Indirizzo_MAC
    ColonnaIndirizzoMAC.Name = "IndirizzoMAC"

    ColonnaIndirizzoMAC.Visible = True
    ColonnaIndirizzoMAC.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaIndirizzoMAC.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaIndirizzoMAC)

    ColonnaIndirizzoIPv4.ValueType = "".GetType

    ColonnaIndirizzoIPv4.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaIndirizzoIPv4.DefaultCellStyle.Format = ""
    ColonnaIndirizzoIPv4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaIndirizzoIPv4.HeaderText = My.Resources.Indirizzo_IPv4
    ColonnaIndirizzoIPv4.Name = "IndirizzoIPv4"

    ColonnaIndirizzoIPv4.Visible = True
    ColonnaIndirizzoIPv4.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaIndirizzoIPv4.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv4)

    ColonnaIndirizzoIPv6.ValueType = "".GetType

    ColonnaIndirizzoIPv6.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaIndirizzoIPv6.DefaultCellStyle.Format = ""
    ColonnaIndirizzoIPv6.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaIndirizzoIPv6.HeaderText = My.Resources.Indirizzo_IPv6
    ColonnaIndirizzoIPv6.Name = "IndirizzoIPv6"

    ColonnaIndirizzoIPv6.Visible = True
    ColonnaIndirizzoIPv6.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaIndirizzoIPv6.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv6)

    ColonnaSerialNumber.ValueType = "".GetType

    ColonnaSerialNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaSerialNumber.DefaultCellStyle.Format = ""
    ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaSerialNumber.HeaderText = My.Resources.Serial_number
    ColonnaSerialNumber.Name = "SerialNumber"

    ColonnaSerialNumber.Visible = True
    ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)

    ColonnaMatricola.ValueType = "".GetType

    ColonnaMatricola.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaMatricola.DefaultCellStyle.Format = ""
    ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaMatricola.HeaderText = My.Resources.Matricola
    ColonnaMatricola.Name = "Matricola"

    ColonnaMatricola.Visible = True
    ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaMatricola)

    ' Text column: the Guid is written as its default string form of 36 characters with hyphens,
    ' or left empty for GUID_NULLO.
    ColonnaUUID.ValueType = "".GetType

    ColonnaUUID.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaUUID.DefaultCellStyle.Format = ""
    ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaUUID.HeaderText = My.Resources.UUID
    ColonnaUUID.Name = "UUID"

    ColonnaUUID.Visible = True
    ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaUUID)

    ColonnaVersioneBIOS.ValueType = "".GetType

    ColonnaVersioneBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaVersioneBIOS.DefaultCellStyle.Format = ""
    ColonnaVersioneBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaVersioneBIOS.HeaderText = My.Resources.Versione_BIOS
    ColonnaVersioneBIOS.Name = "VersioneBIOS"

    ColonnaVersioneBIOS.Visible = True
    ColonnaVersioneBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaVersioneBIOS.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)

    ' Same date setup as the document date column. A DATA_DUMMY value leaves the cell empty.
    ColonnaDataBIOS.ValueType = GetType(DateTime)

    ColonnaDataBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaDataBIOS.DefaultCellStyle.Format = "dd/MM/yyyy"
    ColonnaDataBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaDataBIOS.HeaderText = My.Resources.Data_BIOS
    ColonnaDataBIOS.Name = "DataBIOS"

    ColonnaDataBIOS.Visible = True
    ColonnaDataBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDataBIOS.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)

    ColonnaPasswordBIOS.ValueType = "".GetType

    ColonnaPasswordBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaPasswordBIOS.DefaultCellStyle.Format = ""
    ColonnaPasswordBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaPasswordBIOS.HeaderText = My.Resources.Password_BIOS
    ColonnaPasswordBIOS.Name = "PasswordBIOS"

    ColonnaPasswordBIOS.Visible = True
    ColonnaPasswordBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaPasswordBIOS.SortMode = DataGridViewColumnSortMode.Automatic
    GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)

    ColonnaNote.ValueType = "".GetType

    ColonnaNote.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    ColonnaNote.DefaultCellStyle.Format = ""
    ColonnaNote.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    ColonnaNote.HeaderText = My.Resources.Note
    ColonnaNote.Name = "Note"

    ColonnaNote.Visible = True
    ColonnaNote.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaNote.SortMode = DataGridViewColumnSortMode.Automatic

    ' After this last Add the grid holds 58 columns, and the position of each one is its Index.
    GrigliaDatiVB.Columns.Add(ColonnaNote)

  End Sub

  ''' <summary>
  ''' Appends one grid row from the row buffer fields. It must run after all fields of one reader
  ''' row are filled and before the next Read overwrites them. Description columns whose identifier
  ''' equals GUID_SISTEMA are shown empty or as a marker, and placeholder dates and the null UUID
  ''' are left empty.
  ''' </summary>
  Private Sub AggiungiRigaTabellaEsportazione()

    ' Checked again because the read loop pumps messages between its own check and this call, and
    ' a close can arrive in between.
    If SwRichiestaChiusuraForm = False Then

      Dim RigaCorrente As Int32
      Dim SelCell As DataGridViewCell

      ' Rows.Add with no arguments appends an empty row and returns its index, which addresses
      ' every cell below.
      RigaCorrente = GrigliaDatiVB.Rows.Add

      ' The cell is found by the column's current Index, which is valid only after
      ' AggiungiTestataTabellaEsportazione has added the columns for this load.
      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneOrganizzazione.Index, RigaCorrente)
      SelCell.Value = DescrizioneOrganizzazione

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneArea.Index, RigaCorrente)
      ' Location rule, repeated for six columns from area to workstation. A normal area shows the
      ' description in regular black. When the area equals GUID_SISTEMA, the cell is empty in bold
      ' green if the workstation equals GUID_POSTAZIONE_CARICO, and otherwise shows the Scarico
      ' text in bold red.
      If SIDArea.ToString <> GUID_SISTEMA.ToString Then
        SelCell.Value = DescrizioneArea
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        ' Identifiers are compared through ToString here and directly elsewhere. For Guid values
        ' both give the same result.
        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
          SelCell.Value = ""
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Green
        Else
          ' Every row with the GUID_SISTEMA area that is not the GUID_POSTAZIONE_CARICO
          ' workstation shows this resource text in all six location columns.
          SelCell.Value = My.Resources.Scarico
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Red
        End If
      End If

      ' The same three-way rule repeats for site, building, floor, room and workstation. A change
      ' to the rule has to be made in all six blocks.
      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneSito.Index, RigaCorrente)
      If SIDArea.ToString <> GUID_SISTEMA.ToString Then
        SelCell.Value = DescrizioneSito
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
          SelCell.Value = ""
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Green
        Else
          SelCell.Value = My.Resources.Scarico
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Red
        End If
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneBuilding.Index, RigaCorrente)
      If SIDArea.ToString <> GUID_SISTEMA.ToString Then
        SelCell.Value = DescrizioneBuilding
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
          SelCell.Value = ""
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Green
        Else
          SelCell.Value = My.Resources.Scarico
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Red
        End If
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizionePiano.Index, RigaCorrente)
      If SIDArea.ToString <> GUID_SISTEMA.ToString Then
        SelCell.Value = DescrizionePiano
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
          SelCell.Value = ""
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Green
        Else
          SelCell.Value = My.Resources.Scarico
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Red
        End If
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneRoom.Index, RigaCorrente)
      If SIDArea.ToString <> GUID_SISTEMA.ToString Then
        SelCell.Value = DescrizioneRoom
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
          SelCell.Value = ""
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Green
        Else
          SelCell.Value = My.Resources.Scarico
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Red
        End If
      End If

      ' In the marker cases the workstation description read from the query is not shown; only the
      ' empty or Scarico marker appears.
      SelCell = GrigliaDatiVB.Item(ColonnaDescrizionePostazione.Index, RigaCorrente)
      If SIDArea.ToString <> GUID_SISTEMA.ToString Then
        SelCell.Value = DescrizionePostazione
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
          SelCell.Value = ""
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Green
        Else
          SelCell.Value = My.Resources.Scarico
          SelCell.Style.Font = FontCella(FontStyle.Bold)
          SelCell.Style.ForeColor = Color.Red
        End If
      End If

      ' The contact columns are copied as read, with no identifier check, including for rows in
      ' the Scarico state.
      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneTelefono.Index, RigaCorrente)
      SelCell.Value = Telefono

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneTelefono2.Index, RigaCorrente)
      SelCell.Value = Telefono2

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoMobile.Index, RigaCorrente)
      SelCell.Value = TelefonoMobile

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoFax.Index, RigaCorrente)
      SelCell.Value = TelefonoFax

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoAbitazione.Index, RigaCorrente)
      SelCell.Value = TelefonoAbitazione

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneTelefonoAbitazione2.Index, RigaCorrente)
      SelCell.Value = TelefonoAbitazione2

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneEMail.Index, RigaCorrente)
      SelCell.Value = EMail

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneUtenteDominioAssociato.Index, RigaCorrente)
      SelCell.Value = UtenteDominioAssociato

      SelCell = GrigliaDatiVB.Item(ColonnaPostazioneNotePostazione.Index, RigaCorrente)
      SelCell.Value = NotePostazione

      ' SIDTipoHardware gates three columns: type, maker and model. In the empty case no style is
      ' set, so those cells keep the column default.
      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneTipoHardware.Index, RigaCorrente)
      If SIDTipoHardware <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneTipoHardware
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneProduttore.Index, RigaCorrente)
      If SIDTipoHardware <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneProduttore
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneModello.Index, RigaCorrente)
      If SIDTipoHardware <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneModello
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      ' Part number and model notes are not gated, so they show the read text even when the type
      ' identifier equals GUID_SISTEMA.
      SelCell = GrigliaDatiVB.Item(ColonnaPartNumber.Index, RigaCorrente)
      SelCell.Value = PartNumber

      SelCell = GrigliaDatiVB.Item(ColonnaNoteModello.Index, RigaCorrente)
      SelCell.Value = NoteModello

      ' One identifier, SIDCentroCosto, gates all three cost centre levels, so either all three
      ' are shown or all three are empty.
      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneCentroCosto.Index, RigaCorrente)
      If SIDCentroCosto <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneCentroCosto
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneCentroSubCosto.Index, RigaCorrente)
      If SIDCentroCosto <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneCentroSubCosto
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneCentroSubSubCosto.Index, RigaCorrente)
      If SIDCentroCosto <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneCentroSubSubCosto
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      ' Each remaining lookup column is gated by its own identifier in the same way.
      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneContratto.Index, RigaCorrente)
      If SIDContratto <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneContratto
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizionePriorità.Index, RigaCorrente)
      If SIDPriorità <> GUID_SISTEMA Then
        SelCell.Value = DescrizionePriorità
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneCopertura.Index, RigaCorrente)
      If SIDCopertura <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneCopertura
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneFornitore.Index, RigaCorrente)
      If SIDFornitore <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneFornitore
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneGruppoSupporto.Index, RigaCorrente)
      If SIDGruppoSupporto <> GUID_SISTEMA Then
        SelCell.Value = DescrizioneGruppoSupporto
        SelCell.Style.Font = FontCella(FontStyle.Regular)
        SelCell.Style.ForeColor = Color.Black
      Else
        SelCell.Value = ""
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaNumeroBolla.Index, RigaCorrente)
      SelCell.Value = NumeroBolla

      ' A DATA_DUMMY date leaves the cell with no value, so the date format of the column is never
      ' applied to that placeholder.
      If DataBolla <> (DATA_DUMMY) Then
        SelCell = GrigliaDatiVB.Item(ColonnaDataBolla.Index, RigaCorrente)
        SelCell.Value = DataBolla
      End If

      If DataDecorrenzaGaranzia <> (DATA_DUMMY) Then
        SelCell = GrigliaDatiVB.Item(ColonnaDataDecorrenzaGaranzia.Index, RigaCorrente)
        SelCell.Value = DataDecorrenzaGaranzia
      End If

      ' The Byte duration goes into a column typed Int32; 24 months, for example, shows as 24.
      SelCell = GrigliaDatiVB.Item(ColonnaDurataGaranziaMesi.Index, RigaCorrente)
      SelCell.Value = DurataGaranziaMesi

      SelCell = GrigliaDatiVB.Item(ColonnaDescrizioneHardware.Index, RigaCorrente)
      SelCell.Value = DescrizioneHardware

      ' The flags are written as 1 or 0, not as True or False.
      SelCell = GrigliaDatiVB.Item(ColonnaAttivaAggiornamentoAutomatico.Index, RigaCorrente)
      If AttivaAggiornamentoAutomatico = True Then
        SelCell.Value = 1
      Else
        SelCell.Value = 0
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaAttivaAssistenzaHardware.Index, RigaCorrente)
      If AttivaAssistenzaHardware = True Then
        SelCell.Value = 1
      Else
        SelCell.Value = 0
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaNomeNetBIOS.Index, RigaCorrente)
      SelCell.Value = NomeNetBIOS

      SelCell = GrigliaDatiVB.Item(ColonnaLoginUtente.Index, RigaCorrente)
      SelCell.Value = LoginUtente

      SelCell = GrigliaDatiVB.Item(ColonnaNomeUtente.Index, RigaCorrente)
      SelCell.Value = NomeUtente

      SelCell = GrigliaDatiVB.Item(ColonnaDominioWorkgroup.Index, RigaCorrente)
      SelCell.Value = DominioWorkgroup

      SelCell = GrigliaDatiVB.Item(ColonnaNomeSistemaOperativo.Index, RigaCorrente)
      SelCell.Value = NomeSistemaOperativo

      SelCell = GrigliaDatiVB.Item(ColonnaVersioneSistemaOperativo.Index, RigaCorrente)
      SelCell.Value = VersioneSistemaOperativo

      SelCell = GrigliaDatiVB.Item(ColonnaServicePackSistemaOperativo.Index, RigaCorrente)
      SelCell.Value = ServicePackSistemaOperativo

      SelCell = GrigliaDatiVB.Item(ColonnaLinguaSistemaOperativo.Index, RigaCorrente)
      SelCell.Value = LinguaSistemaOperativo

      SelCell = GrigliaDatiVB.Item(ColonnaRAM.Index, RigaCorrente)
      SelCell.Value = RAM

      SelCell = GrigliaDatiVB.Item(ColonnaTipoCPU.Index, RigaCorrente)
      SelCell.Value = TipoCPU

      SelCell = GrigliaDatiVB.Item(ColonnaNumeroCPU.Index, RigaCorrente)
      SelCell.Value = NumeroCPU

      SelCell = GrigliaDatiVB.Item(ColonnaVelocitàCPU.Index, RigaCorrente)
      SelCell.Value = VelocitàCPU

      SelCell = GrigliaDatiVB.Item(ColonnaIndirizzoMAC.Index, RigaCorrente)
      SelCell.Value = IndirizzoMAC

      SelCell = GrigliaDatiVB.Item(ColonnaIndirizzoIPv4.Index, RigaCorrente)
      SelCell.Value = IndirizzoIPv4

      SelCell = GrigliaDatiVB.Item(ColonnaIndirizzoIPv6.Index, RigaCorrente)
      SelCell.Value = IndirizzoIPv6

      SelCell = GrigliaDatiVB.Item(ColonnaSerialNumber.Index, RigaCorrente)
      SelCell.Value = SerialNumber

      SelCell = GrigliaDatiVB.Item(ColonnaMatricola.Index, RigaCorrente)
      SelCell.Value = Matricola

      SelCell = GrigliaDatiVB.Item(ColonnaUUID.Index, RigaCorrente)
      ' A UUID equal to GUID_NULLO leaves the cell with no value.
      If UUID <> GUID_NULLO Then
        SelCell.Value = UUID.ToString
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaVersioneBIOS.Index, RigaCorrente)
      SelCell.Value = VersioneBIOS

      ' Same placeholder rule as the other dates.
      If DataBIOS <> (DATA_DUMMY) Then
        SelCell = GrigliaDatiVB.Item(ColonnaDataBIOS.Index, RigaCorrente)
        SelCell.Value = DataBIOS
      End If

      SelCell = GrigliaDatiVB.Item(ColonnaPasswordBIOS.Index, RigaCorrente)
      SelCell.Value = PasswordBIOS

      SelCell = GrigliaDatiVB.Item(ColonnaNote.Index, RigaCorrente)
      SelCell.Value = Note

      ' Columns are resized only while the new row lies in or just past the visible range. For
      ' example, with row 0 at the top and 20 rows visible, rows 0 to 20 trigger it and later rows
      ' do not.
      If SelCell.OwningRow.Index <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
        ' Without arguments, AutoResizeColumns measures every cell of every row. Limiting it to
        ' rows near the view keeps the cost per added row from growing with the row count.
        GrigliaDatiVB.AutoResizeColumns()
      End If

    End If

  End Sub

  ''' <summary>
  ''' Runs when the form loads. The first Show in ShowNoDialogConDati raises it, after that method
  ''' has already set the title.
  ''' </summary>
  Private Sub FormElencoEsportaOrganizzazioneEreditato301_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' Applies the resource title only while no title has been given; see the rule in
    ' GlobalizzaControlli.
    GlobalizzaControlli()
  End Sub

  Sub GlobalizzaControlli()
    ' Takes the title from resources, unless ShowNoDialogConDati has set one. The loading code
    ' later replaces it with its own progress texts.
    If TitoloFinestra_internal = "" Then Me.Text = My.Resources.Export_organizzazione
  End Sub

End Class

' Loads a ticket's history from SQL Server tables, turns it into HTML and shows the page in the
' form's browser control. The two loaders follow the same path. Each opens a connection built from
' the server and database fields and counts the ticket's rows to size the progress bar. Above
' NUMERO_DI_MODIFICHE_LIMITE it asks the user to confirm, then reads the rows into a
' StringBuilder, saves it as a randomly named .htm file through SalvaOggettoHTMLPerElencoModifiche
' and navigates there. Both filter on the same ticket key fields and share
' SwRichiestaChiusuraForm_internal: it is checked before each row, and set when the user declines
' so the form closes without a page. The status-log loader pairs consecutive rows to measure how
' long each state lasted. The function builds one modification's HTML fragment and reports
' database errors inside that fragment rather than in a dialog.
Imports LanleRix.StoredProcedures, System.Text
Imports System.Data.SqlClient

Partial Public Class FormLogModifiche
  Inherits System.Windows.Forms.Form

#Region " COSTANTI"

#End Region

#Region " VARIABILI"

#End Region

#Region " SUBROUTINE"

  ''' <summary>
  ''' Carica i dati relativi all'elenco dei worklog del ticket.
  ''' </summary>
  Private Sub CaricaDatiWorkinfoChiamata350()

    ' --- DATI STORICO
    Dim ConnessioneDB As SqlClient.SqlConnection
    Dim SQLCmd As SqlClient.SqlCommand
    ' Initialised to Nothing because it is only assigned inside a Try, so it is definitely
    ' assigned before the With block uses it.
    Dim DataReader As SqlClient.SqlDataReader = Nothing

    ' --- OPERAZIONI SUL DATABASE
    Dim Errore As Boolean
    ' Errore is the single flag that gates every later step: once an open or a query fails, the
    ' remaining database work is skipped and MessaggioErrore is shown in a dialog.
    Dim MessaggioErrore As String = ""

    ' --- SQL
    Dim SQLString As String

    ' --- DATI
    Dim DataInserimento As DateTime
    Dim TestoWorkinfo As String
    Dim SwPublic As Boolean
    Dim LoginOperatore As String

    ' --- STRINGAHTML
    Dim ErrStr As System.Text.StringBuilder = New StringBuilder
    ' Counts the rows actually rendered and drives the progress bar value.
    Dim Contatore As Integer
    ' Defaults to Yes so that when the row count is within the limit no question is asked and
    ' loading goes ahead.
    Dim RispostaMsgBox As DialogResult = Windows.Forms.DialogResult.Yes

    ' --- VALORI INIZIALI
    Me.Text = My.Resources.Elenco_delle_note_di_lavorazione

    ' The connection is only created here; opening it happens inside the Try below so a failure
    ' becomes a message instead of an exception.
    ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

    ' --- DATI INIZIALI
    Me.ProgressBarCaricamentoDati.Visible = True

    ' Catching the open error lets the method still fall through to the final steps that hide the
    ' progress bar and dispose the connection.
    Try
      ConnessioneDB.Open()
    Catch ex As Exception
      Errore = True
      MessaggioErrore = ex.Message
    End Try

    If Errore = False Then

      ' The first query only counts this ticket's worklog rows; the count sizes the progress bar
      ' and decides whether to warn the user before the real load.
      SQLString = "Select count(*) from StoricoChiamateWorklog"
      SQLString &= " where SIDOrganizzazione = @SIDOrganizzazione"
      SQLString &= "   and SIDTipoChiamata = @SIDTipoChiamata"
      SQLString &= "   and AnnoRiferimento = @AnnoRiferimento"
      SQLString &= "   and NumeroChiamata = @NumeroChiamata"

      SQLCmd = New SqlClient.SqlCommand(SQLString, ConnessioneDB)
      ' The same four key parameters are used in both queries; AddWithValue infers the SQL type
      ' from each field's .NET type.
      SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
      SQLCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
      SQLCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
      SQLCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)

      Try
        DataReader = SQLCmd.ExecuteReader
      Catch ex As Exception
        Errore = True
        MessaggioErrore = ex.Message
      End Try

      If Errore = False Then
        With DataReader
          ' count(*) without GROUP BY returns one row, so this guard normally passes; if it did
          ' not, Maximum would keep its previous value.
          If .HasRows = True Then
            .Read()

            ' count(*) returns an SQL int, so GetInt32 matches it; for example, 250 notes give
            ' Maximum = 250.
            ProgressBarCaricamentoDati.Maximum = .GetInt32(0)

          End If
          ' The reader must be closed before the next command runs on the same connection, since a
          ' SqlConnection allows only one open reader unless MARS is enabled.
          .Close()
        End With
      Else
        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End If

      If Errore = False Then

        ' For example, with a limit of 100 and 150 notes, the user is asked to confirm; answering
        ' No leads to the cancellation branch below.
        If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then
          RispostaMsgBox = MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " &
                                  My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " &
                                  My.Resources.Confermi_la_richiesta, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If

        ' Yes comes either from the default or from the user's answer.
        If RispostaMsgBox = Windows.Forms.DialogResult.Yes Then

          ' suser_sname turns the stored operator SID into a login name on the server; the column
          ' order here fixes the ordinals read in the loop.
          SQLString = "Select DataCreazione, TestoWorkinfo, SwPublic, suser_sname(SIDOperatoreCreazione)"
          SQLString &= " from StoricoChiamateWorklog"
          SQLString &= " where SIDOrganizzazione = @SIDOrganizzazione"
          SQLString &= "   and SIDTipoChiamata = @SIDTipoChiamata"
          SQLString &= "   and AnnoRiferimento = @AnnoRiferimento"
          SQLString &= "   and NumeroChiamata = @NumeroChiamata"

          SQLCmd = New SqlClient.SqlCommand(SQLString, ConnessioneDB)
          SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
          SQLCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
          SQLCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
          SQLCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)

          Try
            DataReader = SQLCmd.ExecuteReader
          Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
          End Try

          If Errore = False Then

            With DataReader

              ' The page title is written before the rows, so the empty-list message below appears
              ' under the same header.
              ErrStr.Append("<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_delle_note_di_lavorazione & "</u>")
              ErrStr.Append("<br /><br />")

              If .HasRows = True Then

                Contatore = 0

                Do While .Read

                  ' Checked before each row. Application.DoEvents lets the form repaint and
                  ' process a close request, which can set this flag; the loop then stops and no
                  ' page is shown.
                  If SwRichiestaChiusuraForm_internal = True Then Exit Do

                  ' --- PER RISPOSTE MIGLIORI
                  Application.DoEvents()

                  ' --- DATI LETTI
                  Dim Indice As Integer = 0

                  ' Ordinals follow the SELECT: 0 date, 1 note text, 2 public flag, 3 operator
                  ' login.
                  DataInserimento = .GetDateTime(Indice) : Indice += 1
                  TestoWorkinfo = .GetString(Indice) : Indice += 1
                  SwPublic = .GetBoolean(Indice) : Indice += 1

                  ' If the login column is NULL, GetString throws and the StringaNulla_internal
                  ' placeholder is used instead.
                  Try
                    LoginOperatore = .GetString(Indice).Trim
                  Catch ex As Exception
                    LoginOperatore = StringaNulla_internal
                  End Try

                  ' --- COMPLETAMENTO
                  ErrStr.Append("<br />")

                  ' Each note starts with its creation date in the form's long date-time format
                  ' and the operator's login in bold.
                  ErrStr.Append("<div style=""font-family:verdana; font-size:10px"">" & My.Resources.Nota_del & " " & Format(DataInserimento, FormatoDataOraLunga_internal) & " " & My.Resources.Inserita_da.ToLower & " <b>" & LoginOperatore & "</b></div>")

                  ' The public flag only decides which label is shown, Public in upper case or
                  ' Private.
                  If SwPublic = True Then
                    ' --- VISIBILE AL CLIENTE
                    ErrStr.Append("<div style=""font-family:verdana; font-size:10px; text-color:red"">" & My.Resources.La_nota_è & ": <b>" & My.Resources.Pubblica.ToUpper & "</b>")
                  Else
                    ' --- NON VISIBILE AL CLIENTE
                    ErrStr.Append("<div style=""font-family:verdana; font-size:10px;"">" & My.Resources.La_nota_è & ": <b>" & My.Resources.Privata & "</b>")
                  End If

                  ' The note text is HTML-encoded so its characters appear literally instead of
                  ' being read as markup.
                  ErrStr.Append("<div style=""font-family:verdana; font-size:10px"">" & System.Net.WebUtility.HtmlEncode(TestoWorkinfo) & "</div>")

                  Contatore += 1
                  ' Math.Min keeps Value within Maximum when more rows are read than were counted
                  ' earlier; setting Value above Maximum throws ArgumentOutOfRangeException.
                  ProgressBarCaricamentoDati.Value = Math.Min(Contatore, ProgressBarCaricamentoDati.Maximum)

                Loop

              Else
                ' With no notes, only the header and a bold "no notes" message make up the page.
                ErrStr.Append("<font face=""verdana"" size=""2"">")
                ErrStr.Append("<b>" & My.Resources.Non_ci_sono_note_di_lavorazione_per_il_ticket_selezionato & ".</b>")
              End If

              .Close()
            End With

          Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
          End If

        Else

          ' Declining the confirmation cancels the whole load and tells the user.
          MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

          ' The flag is set before Close so the navigation step below is skipped for a form that
          ' is closing.
          SwRichiestaChiusuraForm_internal = True
          Me.Close()

        End If

      End If

    Else
      MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End If

    ' The page is saved and shown whenever no close was requested, including after a database
    ' error, when it holds whatever was appended so far.
    If SwRichiestaChiusuraForm_internal = False Then

      ' --- PAGINA HTML DA CARICARE
      OggettoBrowser.Navigate(ModuliComuni_internal.SalvaOggettoHTMLPerElencoModifiche(ErrStr,
          ModuliComuni_internal.GenerateRandomString(12) & ".htm"))

    End If

    ' --- VALORI FINALI
    Me.ProgressBarCaricamentoDati.Visible = False
    Me.Cursor = Cursors.Default

    ' Every branch above falls through to here, so the connection is disposed, which also closes
    ' it, on both success and handled errors.
    ConnessioneDB.Dispose()

  End Sub

  ''' <summary>
  ''' Carica i dati relativi allo storico di stato e assegnazione incluso il tempo di sosta.
  ''' </summary>
  Private Sub CaricaDatiLogStatoEAssegnazioni()

    ' The unversioned entry point only delegates, so its callers always get the 350
    ' implementation.
    CaricaDatiLogStatoEAssegnazioni350()

  End Sub

  ''' <summary>
  ''' Carica i dati relativi allo storico di stato e assegnazione incluso il tempo di sosta dal ticket di supporto.
  ''' </summary>
  Private Sub CaricaDatiLogStatoEAssegnazioni350()

    ' --- DATI STORICO
    Dim ConnessioneDB As SqlClient.SqlConnection
    Dim SQLCmd As SqlClient.SqlCommand
    Dim DataReader As SqlClient.SqlDataReader = Nothing

    ' --- OPERAZIONI SUL DATABASE
    Dim Errore As Boolean
    Dim MessaggioErrore As String = ""

    ' --- SQL
    Dim SQLString As String

    ' --- DATI
    Dim DataPrecedente As DateTime = DATA_DUMMY
    ' The Precedente variables hold the change whose duration is being measured; it can be printed
    ' only once the next row's date is known.
    Dim OperatoreModificaPrecedente As String = ""
    ' Placeholder status until the first row overwrites it.
    Dim StatusPrecedente As StatusChiamata = CType(0, StatusChiamata)
    Dim SIDTipoGruppoSupporto1Precedente As Guid = GUID_NULLO
    Dim SIDTipoGruppoSupporto2Precedente As Guid = GUID_NULLO
    Dim SIDGruppoSupportoPrecedente As Guid = GUID_NULLO
    Dim SIDOperatoreAssegnatoPrecedente As String = ""

    ' The progressive number of the current row; the value 1 marks the first log entry, which only
    ' seeds the Precedente values.
    Dim ProgressivoAttuale As Integer = 0
    ' The Attuale variables hold the row just read.
    Dim DataAttuale As DateTime = DATA_DUMMY
    Dim OperatoreModificaAttuale As String = ""
    Dim StatusAttuale As StatusChiamata = CType(0, StatusChiamata)
    Dim SIDTipoGruppoSupporto1Attuale As Guid = GUID_NULLO
    Dim SIDTipoGruppoSupporto2Attuale As Guid = GUID_NULLO
    Dim SIDGruppoSupportoAttuale As Guid = GUID_NULLO
    Dim SIDOperatoreAssegnatoAttuale As String = ""

    ' --- TEMPO DI ESECUZIONE PER OGNI STATO
    Dim TempoStatoPrecedente As TimeSpan

    ' --- STRINGAHTML
    Dim ErrStr As System.Text.StringBuilder = New StringBuilder
    Dim Contatore As Integer
    ' Defaults to Yes so that no question is asked when the count is within the limit.
    Dim RispostaMsgBox As DialogResult = Windows.Forms.DialogResult.Yes

    ' --- VALORI INIZIALI
    Me.Text = My.Resources.Elenco_cambiamenti_di_stato_ticket_di_supporto

    ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

    ' --- DATI INIZIALI
    Me.ProgressBarCaricamentoDati.Visible = True

    Try
      ConnessioneDB.Open()
    Catch ex As Exception
      Errore = True
      MessaggioErrore = ex.Message
    End Try

    If Errore = False Then

      ' Counting first sizes the progress bar and decides whether the confirmation is needed.
      SQLString = "Select count(*)"
      SQLString &= " from StoricoChiamateLogStatoEAssegnazioni"
      SQLString &= " where SIDOrganizzazione = @SIDOrganizzazione"
      SQLString &= "   and SIDTipoChiamata = @SIDTipoChiamata"
      SQLString &= "   and AnnoRiferimento = @AnnoRiferimento"
      SQLString &= "   and NumeroChiamata = @NumeroChiamata"

      SQLCmd = New SqlClient.SqlCommand(SQLString, ConnessioneDB)
      SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
      SQLCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
      SQLCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
      SQLCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)

      Try
        DataReader = SQLCmd.ExecuteReader
      Catch ex As Exception
        Errore = True
        MessaggioErrore = ex.Message
      End Try

      If Errore = False Then
        With DataReader
          If .HasRows = True Then
            .Read()

            ProgressBarCaricamentoDati.Maximum = .GetInt32(0)

          End If
          .Close()
        End With
      Else
        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End If

      If Errore = False Then

        If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then
          RispostaMsgBox = MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " &
                                  My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " &
                                  My.Resources.Confermi_la_richiesta, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If

        If RispostaMsgBox = Windows.Forms.DialogResult.Yes Then

          ' Rows must come in DataModifica order because each entry's duration is the next row's
          ' date minus its own. The two login columns are resolved from SIDs by suser_sname.
          SQLString = "Select Progressivo, DataModifica, suser_sname(SIDOperatoreModifica) as LoginOperatore,"
          SQLString &= "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, suser_sname(SIDOperatoreAssegnato)"
          SQLString &= " from StoricoChiamateLogStatoEAssegnazioni"
          SQLString &= " where SIDOrganizzazione = @SIDOrganizzazione"
          SQLString &= "   and SIDTipoChiamata = @SIDTipoChiamata"
          SQLString &= "   and AnnoRiferimento = @AnnoRiferimento"
          SQLString &= "   and NumeroChiamata = @NumeroChiamata"
          SQLString &= " order by DataModifica"

          SQLCmd = New SqlClient.SqlCommand(SQLString, ConnessioneDB)
          SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
          SQLCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
          SQLCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
          SQLCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)

          Try
            DataReader = SQLCmd.ExecuteReader
          Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
          End Try

          If Errore = False Then

            With DataReader

              ErrStr.Append("<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_cambiamenti_di_stato_ticket_di_supporto & "</u>")
              ErrStr.Append("<br /><br />")

              If .HasRows = True Then

                Contatore = 0

                Do While .Read

                  ' Lets a close request made during DoEvents stop the loop; the final page is
                  ' then not shown.
                  If SwRichiestaChiusuraForm_internal = True Then Exit Do

                  ' --- PER RISPOSTE MIGLIORI
                  Application.DoEvents()

                  ' --- DATI LETTI
                  Dim Indice As Integer = 0

                  ' Ordinals follow the SELECT: 0 progressive, 1 date, 2 modifying login, 3
                  ' status, 4–6 group identifiers, 7 assigned login.
                  ProgressivoAttuale = .GetInt32(Indice) : Indice += 1
                  DataAttuale = .GetDateTime(Indice) : Indice += 1
                  Try
                    ' A NULL modifying login makes GetString throw, and the literal "---\---" is
                    ' shown instead.
                    OperatoreModificaAttuale = .GetString(Indice).Trim
                  Catch ex As Exception
                    OperatoreModificaAttuale = "---\---"
                  End Try
                  Indice += 1
                  ' The status column is read with GetByte, so it is expected to be a tinyint, and
                  ' it is cast to StatusChiamata.
                  StatusAttuale = CType(.GetByte(Indice), StatusChiamata) : Indice += 1
                  SIDTipoGruppoSupporto1Attuale = .GetGuid(Indice) : Indice += 1
                  SIDTipoGruppoSupporto2Attuale = .GetGuid(Indice) : Indice += 1
                  SIDGruppoSupportoAttuale = .GetGuid(Indice) : Indice += 1
                  Try
                    SIDOperatoreAssegnatoAttuale = .GetString(Indice).Trim
                  Catch ex As Exception
                    ' An empty string means no assigned operator; the output later shows a "no
                    ' value" placeholder for it.
                    SIDOperatoreAssegnatoAttuale = ""
                  End Try

                  ' --- FERMO IL CONTEGGIO DEL PRECEDENTE STATO
                  If ProgressivoAttuale = 1 Then

                    ' --- PRIMO GIRO
                    DataPrecedente = DataAttuale
                    ' The first entry only seeds the previous values; nothing is printed yet
                    ' because the time spent in that state is still unknown.
                    OperatoreModificaPrecedente = OperatoreModificaAttuale
                    StatusPrecedente = StatusAttuale
                    SIDTipoGruppoSupporto1Precedente = SIDTipoGruppoSupporto1Attuale
                    SIDTipoGruppoSupporto2Precedente = SIDTipoGruppoSupporto2Attuale
                    SIDGruppoSupportoPrecedente = SIDGruppoSupportoAttuale
                    SIDOperatoreAssegnatoPrecedente = SIDOperatoreAssegnatoAttuale

                  Else

                    ' The previous state lasted until this change. For example, previous change
                    ' 10:00, this change 11:30, so 1 h 30 min is printed for the previous state.
                    TempoStatoPrecedente = DataAttuale - DataPrecedente

                    ' --- COMPLETAMENTO
                    ErrStr.Append("<font size=""2"" face=""verdana"" color=""black""><strong>" & My.Resources.Modifica_di_stato & "&nbsp;-&nbsp;" & Format(DataPrecedente, FormatoDataOraLunga_internal) & "&nbsp;" & My.Resources.fatta_da & " " & OperatoreModificaPrecedente & "</strong><br /><br />")

                    ' --- MODIFICHE DEI VALORI ELENCO PUNTATO
                    ErrStr.Append("<ul>")
                    ' Descriptions come from ModuliComuni_internal lookups. The status needs the
                    ' database version. The second-level type needs the first-level type as well,
                    ' and the support group needs both types plus its own identifier.
                    ErrStr.Append("<li>" & My.Resources.Status & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneStatoChiamata(VersioneDatabase_internal, CByte(StatusPrecedente), ", ", True) & "</strong></font></li>")
                    ErrStr.Append("<li>" & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Precedente) & "</strong></font></li>")
                    ErrStr.Append("<li>" & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Precedente, SIDTipoGruppoSupporto2Precedente) & "</strong></font></li>")
                    ErrStr.Append("<li>" & My.Resources.Gruppo_di_supporto & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Precedente, SIDTipoGruppoSupporto2Precedente, SIDGruppoSupportoPrecedente) & "</strong></font></li>")
                    ' With no assigned operator, a turquoise italic "no value" label is shown
                    ' instead of a login.
                    If SIDOperatoreAssegnatoPrecedente <> "" Then
                      ErrStr.Append("<li>" & My.Resources.Operatore_assegnato & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & SIDOperatoreAssegnatoPrecedente & "</strong></font></li>")
                    Else
                      ErrStr.Append("<li>" & My.Resources.Operatore_assegnato & ":&nbsp;<font face=""verdana"" size=""2"" color=""turquoise""><i>" & My.Resources.Nessun_valore.ToUpper & "</i></font></li>")
                    End If
                    ' The duration is turned into text by
                    ' ChiaviRegistro_internal.StringaIntervalloTempoGlobalizzato.
                    ErrStr.Append("<li>" & My.Resources.Tempo_trascorso & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ChiaviRegistro_internal.StringaIntervalloTempoGlobalizzato(TempoStatoPrecedente) & "</strong></font></li>")
                    ErrStr.Append("</ul>")

                    ' --- RINNOVO I DATI PRECEDENTI
                    DataPrecedente = DataAttuale
                    ' The current row becomes the previous one, so the next row measures its
                    ' duration from this change.
                    OperatoreModificaPrecedente = OperatoreModificaAttuale
                    StatusPrecedente = StatusAttuale
                    SIDTipoGruppoSupporto1Precedente = SIDTipoGruppoSupporto1Attuale
                    SIDTipoGruppoSupporto2Precedente = SIDTipoGruppoSupporto2Attuale
                    SIDGruppoSupportoPrecedente = SIDGruppoSupportoAttuale
                    SIDOperatoreAssegnatoPrecedente = SIDOperatoreAssegnatoAttuale

                  End If

                  Contatore += 1
                  ' Clamped so Value never exceeds the Maximum taken from the earlier count.
                  ProgressBarCaricamentoDati.Value = Math.Min(Contatore, ProgressBarCaricamentoDati.Maximum)

                Loop

              Else
                ErrStr.Append("<font face=""verdana"" size=""2"">")
                ErrStr.Append("<strong>" & My.Resources.Non_ci_sono_cambiamenti_di_stato_per_il_ticket_di_supporto_selezionato & ".</strong>")
              End If

              .Close()

            End With

            ' --- ULTIMO STATO
            If Contatore > 0 Then
            ' The last state is still open, so its time runs up to the present. This runs only
            ' when at least one row was read. For example, last change at 09:00 and now 12:15
            ' gives 3 h 15 min.
            TempoStatoPrecedente = Date.Now - DataPrecedente

            ' --- COMPLETAMENTO
            ErrStr.Append("<font size=""2"" face=""verdana"" color=""black""><strong>" & My.Resources.Modifica_di_stato & "&nbsp;-&nbsp;" & Format(DataPrecedente, FormatoDataOraLunga_internal) & "&nbsp;" & My.Resources.fatta_da & " " & OperatoreModificaPrecedente & "</strong><br /><br />")

            ' --- MODIFICHE DEI VALORI ELENCO PUNTATO
            ErrStr.Append("<ul>")
            ' Same block as inside the loop, written once more for the final state, which the loop
            ' never prints.
            ErrStr.Append("<li>" & My.Resources.Status & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneStatoChiamata(VersioneDatabase_internal, CByte(StatusPrecedente), ", ", True) & "</strong></font></li>")
            ErrStr.Append("<li>" & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Precedente) & "</strong></font></li>")
            ErrStr.Append("<li>" & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Precedente, SIDTipoGruppoSupporto2Precedente) & "</strong></font></li>")
            ErrStr.Append("<li>" & My.Resources.Gruppo_di_supporto & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1Precedente, SIDTipoGruppoSupporto2Precedente, SIDGruppoSupportoPrecedente) & "</strong></font></li>")
            If SIDOperatoreAssegnatoAttuale <> "" Then
              ErrStr.Append("<li>" & My.Resources.Operatore_assegnato & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & SIDOperatoreAssegnatoPrecedente & "</strong></font></li>")
            Else
              ErrStr.Append("<li>" & My.Resources.Operatore_assegnato & ":&nbsp;<font face=""verdana"" size=""2"" color=""turquoise""><i>" & My.Resources.Nessun_valore.ToUpper & "</i></font></li>")
            End If
            ' The open-ended duration uses the same formatting as the closed ones above.
            ErrStr.Append("<li>" & My.Resources.Tempo_trascorso & ":&nbsp;<font face=""verdana"" size=""2"" color=""maroon""><strong>" & ChiaviRegistro_internal.StringaIntervalloTempoGlobalizzato(TempoStatoPrecedente) & "</strong></font></li>")
            ErrStr.Append("</ul>")
            End If

          Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
          End If

        Else

          ' Declining the confirmation cancels the load and informs the user.
          MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

          ' Set before Close so the page is not saved or shown for a form that is closing.
          SwRichiestaChiusuraForm_internal = True
          Me.Close()

        End If

      End If

    Else
      MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End If

    ' Shown whenever no close was requested, even after an error, with whatever HTML was built.
    If SwRichiestaChiusuraForm_internal = False Then

      ' --- PAGINA HTML DA CARICARE
      OggettoBrowser.Navigate(ModuliComuni_internal.SalvaOggettoHTMLPerElencoModifiche(ErrStr,
          ModuliComuni_internal.GenerateRandomString(12) & ".htm"))

    End If

    ' --- VALORI FINALI
    Me.ProgressBarCaricamentoDati.Visible = False
    Me.Cursor = Cursors.Default

    ' Reached on every handled path, so the connection is released both after success and after
    ' caught errors.
    ConnessioneDB.Dispose()

  End Sub

#End Region

#Region " FUNZIONI"

  ''' <summary>
  ''' Genera la stringa HTML che indica una modifica in un oggetto nella versione 2.5 del database LanleRix.
  ''' </summary>
  ''' <param name="Organizzazione">SID dell'oggetto Organizzazione.</param>
  ''' <param name="Anno">Anno di riferimento.</param>
  ''' <param name="Chiamata">Numero della chiamata.</param>
  ''' <param name="Progressivo">Numero del progressivo della modifica.</param>
  ''' <param name="DataModifica">Stringa DateTime che rappresenta la data in cui è stata fatta la modifica dell'oggetto.</param>
  ''' <param name="OperatoreModifica">Stringa di testo che rappresenta il nome ed il cognome dell'operatore che ha fatto la modifica dell'oggetto.</param>
  ''' <returns>Una stringa contenente l'istruzione HTML per l'indicazione della modifica dell'oggetto.</returns>
  Private Function RecuperaStringaHTMLModificaChiamata250(ByVal Organizzazione As Guid,
                                                          ByVal Anno As Short,
                                                          ByVal Chiamata As Integer,
                                                          ByVal Progressivo As Integer,
                                                          ByVal DataModifica As DateTime,
                                                          ByVal OperatoreModifica As String) As String

    ' Accumulates the fragment; the header line is added first, so even a failed lookup returns
    ' the header plus the error text.
    Dim StringaRitorno As String = ""

    ' --- DATI STORICO
    Dim ConnessioneDB As SqlClient.SqlConnection
    Dim SQLCmd As SqlClient.SqlCommand
    Dim DataReader As SqlClient.SqlDataReader = Nothing

    ' --- OPERAZIONI SUL DATABASE
    Dim Errore As Boolean
    Dim MessaggioErrore As String = ""

    ' --- SQL
    Dim SQLString As String

    ' --- COMPLETAMENTO
    StringaRitorno &= "<font size=""2"" face=""verdana"" color=""black""><strong>" & My.Resources.Modifica_di & " " & Format(DataModifica, FormatoDataOraLunga_internal) & "&nbsp;" & My.Resources.fatta_da & " " & OperatoreModifica & "</strong><br /><br />"

    ' The function opens and disposes its own connection, so it does not depend on any connection
    ' held by the loaders.
    ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

    Try
      ConnessioneDB.Open()
    Catch ex As Exception
      Errore = True
      MessaggioErrore = ex.Message
    End Try

    If Errore = False Then

      ' Each row is one field changed in the given modification. Old and new SIDs are resolved to
      ' logins and old and new text values are read as strings.
      SQLString = "Select CodiceCampoModificato, suser_sname(ValoreSIDVecchio), suser_sname(ValoreSIDNuovo),"
      SQLString &= " ValoreStringaVecchio, ValoreStringaNuovo"
      SQLString &= " from StoricoChiamateLogModificheValori"
      SQLString &= " where SIDOrganizzazione = @SIDOrganizzazione"
      SQLString &= "   and AnnoRiferimento = @AnnoRiferimento"
      SQLString &= "   and NumeroChiamata = @NumeroChiamata"
      SQLString &= "   and ProgressivoModifica = @ProgressivoModifica"

      SQLCmd = New SqlClient.SqlCommand(SQLString, ConnessioneDB)
      ' All filter values come from the arguments, not from the form's fields, so the caller
      ' decides which ticket and modification are described.
      SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
      SQLCmd.Parameters.AddWithValue("@AnnoRiferimento", Anno)
      SQLCmd.Parameters.AddWithValue("@NumeroChiamata", Chiamata)
      SQLCmd.Parameters.AddWithValue("@ProgressivoModifica", Progressivo)

      Try
        DataReader = SQLCmd.ExecuteReader
      Catch ex As Exception
        Errore = True
        MessaggioErrore = ex.Message
      End Try

      If Errore = False Then

        With DataReader
          ' With no changed fields, only the header is returned and no list tags are written.
          If .HasRows = True Then

            ' --- DATI DATABASE
            Dim CodiceCampoModificato As CodiceCampoModificatoInChiamata250
            Dim LoginVecchio As String
            Dim LoginNuovo As String
            Dim CodaVecchio As String
            Dim CodaNuovo As String

            ' --- CREAZIONE ELENCO PUNTATO
            StringaRitorno &= "<font size=""2"" face=""verdana""><ul>"

            Do While .Read

              ' --- LEGGO I DATI DEL RECORD COMPLETAMENTO
              CodiceCampoModificato = CType(.GetByte(0), CodiceCampoModificatoInChiamata250)
              ' A NULL SID result becomes OperatoreNullo_internal, while a blank login becomes
              ' StringaNulla_internal, so the two cases stay distinct.
              Try
                LoginVecchio = Trim(.GetString(1))
                If LoginVecchio = "" Then LoginVecchio = StringaNulla_internal
              Catch ex As Exception
                LoginVecchio = OperatoreNullo_internal
              End Try
              Try
                LoginNuovo = Trim(.GetString(2))
                If LoginNuovo = "" Then LoginNuovo = StringaNulla_internal
              Catch ex As Exception
                LoginNuovo = OperatoreNullo_internal
              End Try
              ' For the text values, NULL and blank both become StringaNulla_internal.
              Try
                CodaVecchio = Trim(.GetString(3))
                If CodaVecchio = "" Then CodaVecchio = StringaNulla_internal
              Catch ex As Exception
                CodaVecchio = StringaNulla_internal
              End Try
              Try
                CodaNuovo = Trim(.GetString(4))
                If CodaNuovo = "" Then CodaNuovo = StringaNulla_internal
              Catch ex As Exception
                CodaNuovo = StringaNulla_internal
              End Try

              ' --- COMPLETAMENTO
              StringaRitorno &= "<li>" & NomeCampoChiamataModificato250(CodiceCampoModificato, LoginVecchio, LoginNuovo, CodaVecchio, CodaNuovo, CStr(DATA_DUMMY), CStr(DATA_DUMMY)) & "</li>"

            Loop

            ' Each row becomes one list item rendered by NomeCampoChiamataModificato250 from the
            ' field code and the four values, with DATA_DUMMY passed as a string for its last two
            ' arguments; the list is closed after all rows.
            StringaRitorno &= "</ul>"

          End If

          ' Closing the reader comes before disposing the connection below.
          .Close()

        End With

      End If

    End If

    ' Disposed before the error check, so the connection is released whether or not a step failed.
    ConnessioneDB.Dispose()

    ' Failures are reported inside the fragment in red, HTML-encoded, rather than in a dialog, so
    ' the caller's page still renders.
    If Errore = True Then
      StringaRitorno &= "<font size=""2"" face=""verdana"" color=""red"">" & System.Net.WebUtility.HtmlEncode(MessaggioErrore) & "</font><br />"
    End If

    ' The result is returned by assigning to the function name.
    RecuperaStringaHTMLModificaChiamata250 = StringaRitorno

  End Function

#End Region

End Class

' Builds HTML pages from SQL Server data and shows them in the form's browser control: one page
' lists the changes and worklog notes of a support ticket, the other lists a call's suspension
' periods. For changes, the code first counts rows in the change-log and worklog tables. That
' count sizes the progress bar and may trigger a confirmation prompt. It then reads both tables
' merged by one ordered union and hands each row's HTML to one of two helper methods. Suspensions
' go through a dispatcher that picks a routine by database version. Every routine takes the call
' key from the form's internal fields and stops at the first database error with a message box.
#Region "Imports"

Imports System.IO
Imports System.Resources
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures

#End Region

Partial Public Class FormLogModifiche
  Inherits System.Windows.Forms.Form

#Region "Variabili e oggetti privati della classe"

#Region "... per la gestione della form"

#End Region

#Region "... per la gestione della connessione al database"

#End Region

#Region "... per i dati relativi all'oggetto di cui visualizzare le modifiche"

#End Region

#Region "... per le variabili di appoggio"

#End Region

#End Region

#Region "Metodi privati della classe"

  ''' <summary>
  ''' Runs three queries in sequence on one connection: a count of change-log rows, a count of
  ''' worklog rows, then the merged listing. Each step runs only if the previous one succeeded. The
  ''' HTML collects in sb and goes to the browser only at the end, and only if no close was
  ''' requested.
  ''' </summary>
  Private Sub CaricaDatiModificheChiamata350()

    Dim DBCn As SqlConnection
    Dim DBCmd As SqlCommand
    Dim DBRd As SqlDataReader = Nothing

    ' Set by any failed open or execute; every later step checks it, so one failure skips all
    ' remaining queries.
    Dim ErroreDB As Boolean
    Dim MessaggioErroreDB As String = ""

    Dim Sql As String
    Dim ProgressivoModificaChiamata As Integer
    Dim DataModificaChiamata As Date
    Dim DescrizioneModifica As String
    Dim SwTestoPubblico As Boolean
    Dim NomeUtenteModifica As String
    Dim NumeroModificheCaricate As Integer

    ' sb collects the page, and sw writes it into ms, which becomes the browser's document stream
    ' at the end.
    Dim sb As New System.Text.StringBuilder
    Dim ms As New IO.MemoryStream
    Dim sw As New StreamWriter(ms)

    Dim NumeroLogModifiche, NumeroWorkinfo As Integer
    Dim Ix As Integer
    ' Defaults to Yes, so counts at or below the limit proceed without asking the user.
    Dim risposta_msgbox As DialogResult = Windows.Forms.DialogResult.Yes

    Me.Text = My.Resources.Elenco_modifiche_ticket_di_supporto

    ' The connection is disposed after the whole chain, on success and on error alike.
    DBCn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
    Try
      DBCn.Open()
    Catch ex As Exception
      ErroreDB = True
      MessaggioErroreDB = ex.Message
    End Try
    If ErroreDB Then
      MsgBox(MessaggioErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
    Else
      Sql = "Select count(*)"
      Sql &= " from StoricoChiamateLogModifiche"
      Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
      Sql &= "   and SIDTipoChiamata = @SIDTipoChiamata"
      Sql &= "   and AnnoRiferimento = @AnnoRiferimento"
      Sql &= "   and NumeroChiamata = @NumeroChiamata"
      DBCmd = New SqlCommand(Sql, DBCn)
      DBCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
      DBCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
      DBCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
      DBCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
      Try
        DBRd = DBCmd.ExecuteReader
      Catch ex As Exception
        ErroreDB = True
        MessaggioErroreDB = ex.Message
      End Try
      If ErroreDB Then
        MsgBox(MessaggioErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
      Else
        ' count(*) always returns one row, so the zero branch is only a fallback; the reader must
        ' be closed before the next command runs on the same connection.
        With DBRd
          If .HasRows Then
            .Read()
            NumeroLogModifiche = .GetInt32(0)
          Else
            NumeroLogModifiche = 0
          End If
          .Close()
        End With

        Sql = "Select count(*)"
        Sql &= " from StoricoChiamateWorklog"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        Sql &= "   and AnnoRiferimento = @AnnoRiferimento"
        Sql &= "   and NumeroChiamata = @NumeroChiamata"
        DBCmd = New SqlCommand(Sql, DBCn)
        DBCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        DBCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
        DBCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
        DBCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
        Try
          DBRd = DBCmd.ExecuteReader
        Catch ex As Exception
          ErroreDB = True
          MessaggioErroreDB = ex.Message
        End Try
        If ErroreDB Then
          MsgBox(MessaggioErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
          With DBRd
            If .HasRows Then
              .Read()
              NumeroWorkinfo = .GetInt32(0)
            Else
              NumeroWorkinfo = 0
            End If
            .Close()
          End With

          ' The progress range is the total of both counts, e.g. 3 change-log rows plus 5 worklog
          ' rows gives Maximum 8.
          ProgressBarCaricamentoDati.Maximum = NumeroLogModifiche + NumeroWorkinfo

          ' Only above the limit is the user asked; a No answer leads to the cancel branch, which
          ' closes the form.
          If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then
            risposta_msgbox = MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " & My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " & My.Resources.Confermi_la_richiesta, _
                                     MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione)
          End If

          If risposta_msgbox = Windows.Forms.DialogResult.Yes Then
            ' Both halves of the union return the same five columns. Change-log rows carry their
            ' progressive, an empty text and a false public flag. Worklog rows carry progressive
            ' 0, their text and SwPublic. Sorting on the shared DataOrdinamento alias interleaves
            ' the two sources chronologically.
            Sql = "Select ProgressivoModifica, DataModifica as DataOrdinamento, '', cast(0 as bit), suser_sname(SIDOperatoreModifica) as LoginOperatore"
            Sql &= " from StoricoChiamateLogModifiche"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            Sql &= "   and AnnoRiferimento = @AnnoRiferimento"
            Sql &= "   and NumeroChiamata = @NumeroChiamata"
            Sql &= " union select 0, DataCreazione as DataOrdinamento, TestoWorkinfo, SwPublic, suser_sname(SIDOperatoreCreazione) as LoginOperatore"
            Sql &= " from StoricoChiamateWorklog"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            Sql &= "   and AnnoRiferimento = @AnnoRiferimento"
            Sql &= "   and NumeroChiamata = @NumeroChiamata"
            Sql &= " order by DataOrdinamento"

            DBCmd = New SqlCommand(Sql, DBCn)
            DBCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            DBCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
            DBCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
            DBCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            Try
              DBRd = DBCmd.ExecuteReader
            Catch ex As Exception
              ErroreDB = True
              MessaggioErroreDB = ex.Message
            End Try
            If ErroreDB Then
              MsgBox(MessaggioErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
              sb.Append("<font face=" & Chr(34) & "verdana" & Chr(34) & " size=" & Chr(34) & "3" & Chr(34) & "><u>" & My.Resources.Elenco_modifiche_ticket_di_supporto & "</u>")
              sb.Append("<br /><br />")

              ' With no rows at all, a single bold notice replaces the list.
              If DBRd.HasRows Then
                NumeroModificheCaricate = 0
                While DBRd.Read
                  ' The close flag is checked on every row so a close request stops the loop
                  ' early. DoEvents lets pending window messages run and the progress bar repaint
                  ' during a long load.
                  If SwRichiestaChiusuraForm_internal Then Exit While
                  Application.DoEvents()

                  ' Ix steps through the columns in the order of the union's select list;
                  ' reordering the query means reordering these reads.
                  Ix = 0

                  ProgressivoModificaChiamata = DBRd.GetInt32(Ix)
                  Ix += 1
                  DataModificaChiamata = DBRd.GetDateTime(Ix)
                  Ix += 1
                  ' For change-log rows this column is the empty literal from the first half of
                  ' the union.
                  DescrizioneModifica = DBRd.GetString(Ix).Trim
                  Ix += 1
                  ' NC Ix corrisponde alla colonna del testo pubblico
                  SwTestoPubblico = DBRd.GetBoolean(Ix)
                  Ix += 1
                  ' suser_sname can return NULL when the operator's SID no longer maps to a login;
                  ' GetString then throws and a placeholder name is used.
                  Try
                    NomeUtenteModifica = DBRd.GetString(Ix).Trim
                  Catch ex As Exception
                    ' *** Se siamo qua dentro NomeUtenteModifica contiene un valore nullo
                    NomeUtenteModifica = "---\---"

                  End Try

                  ' An Integer used as a condition is True when nonzero. Worklog rows were
                  ' selected with progressive 0, so they take the Else branch; change-log rows go
                  ' to the helper that builds the change details.
                  If ProgressivoModificaChiamata Then
                    sb.Append(RecuperaStringaHTMLModificaChiamata350(SIDOrganizzazione_internal, _
                                                                     SIDTipoChiamata_internal, _
                                                                     AnnoRiferimento_internal, _
                                                                     NumeroChiamata_internal, _
                                                                     ProgressivoModificaChiamata, _
                                                                     DataModificaChiamata, _
                                                                     NomeUtenteModifica))
                  Else
                    sb.Append(RecuperaStringaHTMLWorkinfoChiamata350(DataModificaChiamata, _
                                                                     DescrizioneModifica, _
                                                                     SwTestoPubblico, _
                                                                     NomeUtenteModifica))
                  End If

                  ' Counts rows appended so far; it feeds only the progress bar.
                  NumeroModificheCaricate += 1
                  ' A Value above Maximum throws, so the value is capped at the range set from the
                  ' two counts taken earlier.
                  ProgressBarCaricamentoDati.Value = Math.Min(NumeroModificheCaricate, ProgressBarCaricamentoDati.Maximum)
                End While
              Else
                sb.Append("<font face=" & Chr(34) & "verdana" & Chr(34) & " size=" & Chr(34) & "2" & Chr(34) & ">")
                sb.Append("<strong>" & My.Resources.Non_ci_sono_modifiche_per_il_ticket_di_supporto_selezionato & ".</strong>")
              End If

              ' Also reached after an early exit from the loop, so the reader is closed either
              ' way.
              DBRd.Close()
            End If
          Else
            ' On cancel, the flag is set before Close so the code after this block does not load
            ' the page into the browser.
            MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            SwRichiestaChiusuraForm_internal = True
            Me.Close()
          End If
        End If
      End If
    End If

    DBCn.Dispose()

    ' Only when no close was requested is the built HTML written, flushed and rewound to position
    ' 0, so the browser reads the stream from its start.
    If Not SwRichiestaChiusuraForm_internal Then
      sw.Write(sb)
      sw.Flush()
      ms.Position = 0
      OggettoBrowser.DocumentStream = ms
    End If

    ' Hidden on every path, including errors and cancel.
    Me.ProgressBarCaricamentoDati.Visible = False

  End Sub

  ''' <summary>
  ''' Chooses the loading routine by database version: versions below 3.5.0 use the 250 routine, all
  ''' others the 350 routine.
  ''' </summary>
  Private Sub CaricaDatiSospensioniChiamata()

    If VersioneDatabase_internal < New Version(3, 5, 0) Then
      Me.CaricaDatiSospensioniChiamata250()
    Else
      Me.CaricaDatiSospensioniChiamata350()
    End If

  End Sub

  ' *** Modifica 01/07/09
  Private Sub CaricaDatiSospensioniChiamata250()

    ' Reads all suspension periods of the call in one query and builds the page as a string. It
    ' sets DocumentText at the end whatever happened, so on a database error the browser gets only
    ' what was built before it.
    Dim DBCn As SqlConnection
    Dim DBCmd As SqlCommand
    Dim DBRd As SqlDataReader = Nothing

    Dim ErroreDB As Boolean
    Dim MessaggioErroreDB As String = ""

    Dim Sql As String
    Dim ProgressivoSospensioneChiamata As Integer
    Dim SIDSospensioneChiamata As Guid
    Dim DataSospensioneChiamata As Date
    Dim DataRiattivazioneChiamata As Date
    Dim NomeUtenteSospensione As String
    Dim NomeUtenteRiattivazione As String
    Dim Ix As Integer

    ' DurataSospensioneChiamata accumulates the length of each reactivated period; Durata holds
    ' the current one.
    Dim Durata As TimeSpan = New TimeSpan(0)
    Dim DurataSospensioneChiamata As TimeSpan = New TimeSpan(0)
    ' Set if any period lacks a reactivation date; this suppresses the total at the end.
    Dim SwNonRiattivata As Boolean = False

    Dim HtmlSospensioni As String = ""

    Me.Text = My.Resources.Elenco_sospensioni_chiamata

    DBCn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
    Try
      DBCn.Open()
    Catch ex As Exception
      ErroreDB = True
      MessaggioErroreDB = ex.Message
    End Try
    If ErroreDB Then
      MsgBox(MessaggioErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
    Else
      ' Filters on organization, year and number only, with no call type and no ORDER BY, so rows
      ' appear in the order the server returns them.
      Sql = "Select ProgressivoSospensione, SIDSospensione, DataSospensione, DataRiattivazione,"
      Sql &= " suser_sname(SIDOperatoreSospensione), suser_sname(SIDOperatoreRiattivazione)"
      Sql &= " from StoricoChiamatePeriodiSospensione"
      Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
      Sql &= "   and AnnoRiferimento = @AnnoRiferimento"
      Sql &= "   and NumeroChiamata = @NumeroChiamata"
      DBCmd = New SqlCommand(Sql, DBCn)
      DBCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
      DBCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
      DBCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
      Try
        DBRd = DBCmd.ExecuteReader
      Catch ex As Exception
        ErroreDB = True
        MessaggioErroreDB = ex.Message
      End Try
      If ErroreDB Then
        MsgBox(MessaggioErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
      Else
        With DBRd
          HtmlSospensioni = "<font face=" & Chr(34) & "verdana" & Chr(34) & " size=" & Chr(34) & "3" & Chr(34) & "><u>" & My.Resources.Elenco_periodi_di_sospensione & "</u>"
          HtmlSospensioni &= "<br /><br />"

          If .HasRows Then
            HtmlSospensioni &= "<ul>"

            While .Read
              Ix = 0
              ProgressivoSospensioneChiamata = .GetInt32(Ix)

              Ix += 1
              SIDSospensioneChiamata = .GetGuid(Ix)

              Ix += 1
              ' A NULL date makes GetDateTime throw; SqlDateTime.MinValue then stands for a
              ' missing value and is tested below.
              Try
                DataSospensioneChiamata = .GetDateTime(Ix)
              Catch ex As Exception
                ' *** se siamo qua dentro DataSospensioneChiamata contiene un valore nullo
                DataSospensioneChiamata = System.Data.SqlTypes.SqlDateTime.MinValue
              End Try

              Ix += 1
              Try
                DataRiattivazioneChiamata = .GetDateTime(Ix)
              Catch ex As Exception
                ' *** se siamo qua dentro DataRiattivazioneChiamata contiene un valore nullo
                DataRiattivazioneChiamata = System.Data.SqlTypes.SqlDateTime.MinValue
              End Try

              Ix += 1
              ' Operator names use StringaNulla_internal when suser_sname yields NULL.
              Try
                NomeUtenteSospensione = .GetString(Ix)
              Catch ex As Exception
                ' *** se siamo qua dentro NomeUtenteSospensione contiene un valore nullo
                NomeUtenteSospensione = StringaNulla_internal
              End Try

              Ix += 1
              Try
                NomeUtenteRiattivazione = .GetString(Ix)
              Catch ex As Exception
                ' *** se siamo qua dentro NomeUtenteRiattivazione contiene un valore nullo
                NomeUtenteRiattivazione = StringaNulla_internal
              End Try

              HtmlSospensioni &= "<li><font face=" & Chr(34) & "verdana" & Chr(34) & " size=" & Chr(34) & "2" & Chr(34) & ">"
              HtmlSospensioni &= My.Resources.Sospesa_per & " <strong><font color=" & Chr(34) & "black" & Chr(34) & ">" & RecuperaDescrizioneSospensione(SIDOrganizzazione_internal, SIDSospensioneChiamata.ToString) & "</font></strong>"
              HtmlSospensioni &= " - <strong><font color=" & Chr(34) & "maroon" & Chr(34) & ">" & Format(DataSospensioneChiamata, FormatoDataOraLunga_internal) & "</font></strong>"
              HtmlSospensioni &= " " & My.Resources.da & " <strong><font color=" & Chr(34) & "black" & Chr(34) & ">" & NomeUtenteSospensione & "</font></strong>"
              ' The MinValue sentinel set above marks a period still open, and only closed periods
              ' add to the total.
              If DataRiattivazioneChiamata = System.Data.SqlTypes.SqlDateTime.MinValue Then
                HtmlSospensioni &= " " & My.Resources.e_non_ancora_riattivata & "."
                SwNonRiattivata = True
              Else
                HtmlSospensioni &= " " & My.Resources.e_riattivata & " <strong><font color=" & Chr(34) & "maroon" & Chr(34) & ">" & Format(DataRiattivazioneChiamata, FormatoDataOraLunga_internal) & "</font></strong>"
                HtmlSospensioni &= " " & My.Resources.da & " <strong><font color=" & Chr(34) & "black" & Chr(34) & ">" & NomeUtenteRiattivazione & ".</font></strong>"

                ' Example: periods of 1 day 2 h 30 min and 22 h 45 min sum to 2 days 1 h 15 min.
                Durata = DataRiattivazioneChiamata - DataSospensioneChiamata
                DurataSospensioneChiamata += Durata
              End If
            End While

            HtmlSospensioni &= "</ul>"

            ' The total appears only if every period was reactivated and the sum is positive.
            If Not SwNonRiattivata Then
              If DurataSospensioneChiamata > TimeSpan.Zero Then
                ' The largest nonzero unit picks the wording. The 2 days 1 h 15 min example prints
                ' days, hours and minutes; a 40-minute total prints minutes only. Seconds are
                ' never shown.
                If DurataSospensioneChiamata.Days > 0 Then
                  HtmlSospensioni &= "<br /><strong>" & My.Resources.La_chiamata_è_stata_sospesa_per_un_totale_di & " <font color=" & Chr(34) & "red" & Chr(34) & ">" & DurataSospensioneChiamata.Days & "</font> " & My.Resources.Giorni.ToLower & ", <font color=" & Chr(34) & "red" & Chr(34) & ">" & DurataSospensioneChiamata.Hours & "</font> " & My.Resources.ore_e & " <font color=" & Chr(34) & "red" & Chr(34) & ">" & DurataSospensioneChiamata.Minutes & "</font> " & My.Resources.Minuti.ToLower & "."
                ElseIf DurataSospensioneChiamata.Hours > 0 Then
                  HtmlSospensioni &= "<br /><strong>" & My.Resources.La_chiamata_è_stata_sospesa_per_un_totale_di & " <font color=" & Chr(34) & "red" & Chr(34) & ">" & DurataSospensioneChiamata.Hours & "</font> " & My.Resources.ore_e & " <font color=" & Chr(34) & "red" & Chr(34) & ">" & DurataSospensioneChiamata.Minutes & "</font> " & My.Resources.Minuti.ToLower & "."
                Else
                  HtmlSospensioni &= "<br /><strong>" & My.Resources.La_chiamata_è_stata_sospesa_per_un_totale_di & " <font color=" & Chr(34) & "red" & Chr(34) & ">" & DurataSospensioneChiamata.Minutes & "</font> " & My.Resources.Minuti.ToLower & "."
                End If
              End If
            End If
          Else
            HtmlSospensioni &= "<font face=" & Chr(34) & "verdana" & Chr(34) & " size=" & Chr(34) & "2" & Chr(34) & ">"
            HtmlSospensioni &= "<strong>" & My.Resources.Non_ci_sono_periodi_di_sospensione_per_la_chiamata_selezionata & ".</strong>"
          End If

          ' Closed inside the With, before the connection is disposed.
          .Close()
        End With
      End If
    End If

    DBCn.Dispose()

    OggettoBrowser.DocumentText = HtmlSospensioni

  End Sub
  ' *** Fine Modifica

#End Region

End Class

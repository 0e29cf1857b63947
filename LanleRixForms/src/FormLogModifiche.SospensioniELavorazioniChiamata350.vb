' Builds HTML pages that list a ticket's suspension periods and work periods, and shows them in
' the form's embedded browser. Each loader opens its own SQL connection. It first counts the
' matching history rows, which sizes the progress bar and triggers a confirmation prompt above
' NUMERO_DI_MODIFICHE_LIMITE. A second query then reads the rows, and each one is appended to a
' StringBuilder as list items, followed by a total time in seconds obtained from LogiXSP_internal.
' The finished builder goes to SalvaOggettoHTMLPerElencoModifiche, and the browser navigates to
' what it returns unless the close flag is set. Two small dispatchers choose a loader from
' VersioneDatabase_internal.
Imports System.Text
Imports LanleRix.ModuliComuni.DeclDB
Imports LanleRix.Forms.FunzioniComuni

Partial Public Class FormLogModifiche
    Inherits System.Windows.Forms.Form

#Region " Storico Chiamate "

    ''' <summary>
    ''' Lists the suspension periods of the ticket identified by organization, call type, reference
    ''' year and call number. A failure while opening, counting or reading stops the later steps and
    ''' shows the exception message in a critical box. The closing navigation still runs afterwards
    ''' unless the close flag was set, so the browser can receive a partial or empty page.
    ''' </summary>
    Private Sub CaricaDatiSospensioniChiamata350()
        Dim CnLog As SqlClient.SqlConnection
        Dim CmLog As SqlClient.SqlCommand
        Dim RsLog As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim SQL As String

        Dim SIDSospensione As Guid
        Dim DataInizio As DateTime
        Dim DataFine As DateTime
        Dim Operatore As String
        Dim NomeOperatore As String, ProgressivoSospensione As Integer

        Dim TempoSospensione As New TimeSpan(0)
        Dim SecondiTot As Integer

        Dim ContaModifiche As Integer
        Dim ValoreProgressBar As Integer

        Dim Risultato As New Text.StringBuilder
        Dim Colonna As Integer
        ' Starts as Yes so that the rows are loaded when the count stays within the limit and no
        ' prompt is shown.
        Dim RispostaChiusura As DialogResult = DialogResult.Yes

        Me.Text = My.Resources.Elenco_dei_periodi_di_sospensione

        ' The connection is disposed at the end on every path, because the Dispose call sits
        ' outside all the branches below.
        CnLog = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ProgressBarCaricamentoDati.Visible = True
        Try
            ' An open failure is caught here, and Errore then gates every later step.
            CnLog.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then

            ' Uses the same four-key filter as the row query, so the count matches the rows read
            ' later and can serve as the progress bar maximum.
            SQL = "Select count(*) from StoricoChiamatePeriodiSospensione"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQL &= "   and AnnoRiferimento = @AnnoRiferimento"
            SQL &= "   and NumeroChiamata = @NumeroChiamata"

            ' Each SqlCommand has its own parameter collection, so the four key values are added
            ' again for every command.
            CmLog = New SqlClient.SqlCommand(SQL, CnLog)
            CmLog.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CmLog.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
            CmLog.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
            CmLog.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            Try
                RsLog = CmLog.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                With RsLog

                    ' count(*) without grouping returns exactly one row, so on success the count
                    ' becomes the progress bar maximum.
                    If .HasRows Then
                        .Read()
                        ProgressBarCaricamentoDati.Maximum = .GetInt32(0)
                    End If

                    ' The reader must be closed before the next command runs a reader on the same
                    ' connection, which allows one open reader at a time by default.
                    .Close()

                End With

            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            If Not Errore Then

                ' With a count above the limit, the user sees the count in the prompt. Answering
                ' No skips the load and takes the cancel branch below.
                If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then

                    RispostaChiusura = MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " & My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " & My.Resources.Confermi_la_richiesta, _
                                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)

                End If

                If RispostaChiusura = DialogResult.Yes Then

                    ' The loop reads these columns by position (0 to 5), so this order must match
                    ' the Colonna steps. suser_sname turns the stored SIDs into login names and
                    ' yields NULL when a SID cannot be resolved.
                    SQL = "Select ProgressivoSospensione, SIDSospensione, DataSospensione, DataRiattivazione,"
                    SQL &= " suser_sname(SIDOperatoreSospensione), suser_sname(SIDOperatoreRiattivazione)"
                    SQL &= " from StoricoChiamatePeriodiSospensione"
                    SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
                    SQL &= "   and AnnoRiferimento = @AnnoRiferimento"
                    SQL &= "   and NumeroChiamata = @NumeroChiamata"

                    CmLog = New SqlClient.SqlCommand(SQL, CnLog)
                    CmLog.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    CmLog.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
                    CmLog.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                    CmLog.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                    Try
                        RsLog = CmLog.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If Not Errore Then

                        With RsLog
                            Risultato.Append("<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_dei_periodi_di_sospensione & "</u>")
                            Risultato.Append("<br /><br />")

                            ' With no rows, only the "no periods" text is written, and no total
                            ' time is fetched.
                            If .HasRows Then

                                ValoreProgressBar = 0
                                Risultato.Append("<ul>")

                                Do While .Read()

                                    ' Checked before each row. DoEvents lets pending window
                                    ' messages run during a long load, and if the flag has been
                                    ' set meanwhile, reading stops at the next row.
                                    If SwRichiestaChiusuraForm_internal Then
                                        Exit Do
                                    Else
                                        System.Windows.Forms.Application.DoEvents()
                                    End If

                                    ' Reset for every row. Each read below advances the index by
                                    ' one, so a new column must be inserted in the same position
                                    ' as in the SELECT.
                                    Colonna = 0

                                    'PROGRESSIVO
                                    .GetInt32(Colonna)
                                    ' Column 0, the progressive, is read above but its value is
                                    ' not kept; this step only moves past it.
                                    Colonna += 1

                                    ' The Guid is passed as a string to
                                    ' RecuperaDescrizioneSospensione to get the reason text, one
                                    ' lookup per row.
                                    SIDSospensione = .GetGuid(Colonna)
                                    Colonna += 1

                                    ' A NULL column makes GetDateTime throw, so the date falls
                                    ' back to SqlDateTime.MinValue (1753-01-01 00:00).
                                    Try
                                        DataInizio = .GetDateTime(Colonna)
                                    Catch ex As Exception
                                        DataInizio = SqlTypes.SqlDateTime.MinValue.Value
                                    End Try
                                    Colonna += 1

                                    ' A NULL end date becomes the SqlDateTime.MinValue sentinel,
                                    ' which is how the check further down recognises a period that
                                    ' is still open.
                                    Try
                                        DataFine = .GetDateTime(Colonna)
                                    Catch ex As Exception
                                        DataFine = SqlTypes.SqlDateTime.MinValue.Value
                                    End Try
                                    Colonna += 1

                                    ' First name column: the operator who started the suspension.
                                    ' NULL becomes StringaNulla_internal.
                                    Try
                                        Operatore = .GetString(Colonna)
                                    Catch ex As Exception
                                        Operatore = StringaNulla_internal
                                    End Try
                                    Colonna += 1

                                    ' Second name column: the operator who ended the suspension.
                                    ' It is shown only when an end date exists.
                                    Try
                                        NomeOperatore = .GetString(Colonna)
                                    Catch ex As Exception
                                        NomeOperatore = StringaNulla_internal
                                    End Try
                                    Colonna += 1

                                    Risultato.Append("<li><font face=""verdana"" size=""2"">")
                                    Risultato.Append(My.Resources.Sospeso_per & " <strong><font color=""black"">" & RecuperaDescrizioneSospensione(SIDOrganizzazione_internal, SIDSospensione.ToString) & "</font></strong>")
                                    Risultato.Append("<ul>")
                                    Risultato.Append("  <li>" & My.Resources.La_sospensione_del_ticket_è_stata_iniziata_da & " <strong><font color=""black"">" & Operatore & "</font></strong>")
                                    ' Both dates use FormatoDataOraLunga_internal.
                                    Risultato.Append("&nbsp;" & My.Resources.Il.ToLower & " <strong><font color=""maroon"">" & Format(DataInizio, FormatoDataOraLunga_internal) & "</font></strong>")
                                    ' When the end date equals the sentinel, the period is
                                    ' reported as still in progress inside the first sub-item.
                                    ' Otherwise a second sub-item names who ended it and when. A
                                    ' stored end date equal to the minimum would also read as
                                    ' open.
                                    If DataFine = SqlTypes.SqlDateTime.MinValue.Value Then
                                        Risultato.Append(" " & My.Resources.ed_è_ancora_in_corso & ".</li>")
                                    Else
                                        Risultato.Append("</li>")
                                        Risultato.Append("<li>" & My.Resources.La_sospensione_del_ticket_è_stata_terminata_da & " <strong><font color=""black"">" & NomeOperatore & "</font></strong>")
                                        Risultato.Append("&nbsp;" & My.Resources.Il.ToLower & " <strong><font color=""maroon"">" & Format(DataFine, FormatoDataOraLunga_internal) & "</font></strong></li>")
                                    End If

                                    Risultato.Append("</ul>")

                                    Risultato.Append("</li>")

                                    ContaModifiche += 1
                                    ' Math.Min keeps Value within Maximum when more rows come back
                                    ' than were counted, for example rows inserted between the two
                                    ' queries. Setting ProgressBar.Value outside Minimum..Maximum
                                    ' throws.
                                    ProgressBarCaricamentoDati.Value = Math.Min(ContaModifiche, ProgressBarCaricamentoDati.Maximum)

                                Loop

                                Risultato.Append("</ul>")

                                ' The total comes from a separate call, not from the rows read
                                ' here, so it is the same even if the loop stopped early.
                                SecondiTot = LogiXSP_internal.FNSuspensionTotalTime(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
                                ' The TimeSpan constructor normalises the seconds. For example,
                                ' 93784 seconds gives 1 day, 2 hours, 3 minutes and 4 seconds, and
                                ' the text shows 1 day, 2 hours and 3 minutes, dropping the
                                ' seconds.
                                TempoSospensione = New TimeSpan(0, 0, SecondiTot)

                                ' Days above zero show days, hours and minutes; otherwise hours
                                ' above zero show hours and minutes; otherwise only minutes are
                                ' shown. A total of 45 seconds therefore shows 0 minutes. The
                                ' less-than-a-minute text appears only when the total is zero or
                                ' negative.
                                If TempoSospensione > TimeSpan.Zero Then

                                    If TempoSospensione.Days > 0 Then
                                        Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_sospeso_per_un_totale_di & " <font color=""red"">" & TempoSospensione.Days & "</font> " & My.Resources.Giorni.ToLower & ", <font color=""red"">" & TempoSospensione.Hours & "</font> " & My.Resources.ore_e & " <font color=""red"">" & TempoSospensione.Minutes & "</font> " & My.Resources.Minuti.ToLower & ".</b>")
                                    ElseIf TempoSospensione.Hours > 0 Then
                                        Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_sospeso_per_un_totale_di & " <font color=""red"">" & TempoSospensione.Hours & "</font> " & My.Resources.ore_e & " <font color=""red"">" & TempoSospensione.Minutes & "</font> " & My.Resources.Minuti.ToLower & ".</b>")
                                    Else
                                        Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_sospeso_per_un_totale_di & " <font color=""red"">" & TempoSospensione.Minutes & "</font> " & My.Resources.Minuti.ToLower & ".</b>")
                                    End If

                                Else

                                    Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_sospeso_per_meno_di_un_minuto & ".</b>")

                                End If

                            Else

                                ' Written in place of the list when the row query returned
                                ' nothing.
                                Risultato.Append("<font face=""verdana"" size=""2"">")
                                Risultato.Append("<b>" & My.Resources.Non_ci_sono_periodi_di_sospensione_per_il_ticket_selezionato & ".</b>")

                            End If

                            .Close()

                        End With

                    Else
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Else

                    ' The cancel path sets the close flag before closing the form, which also
                    ' stops the navigation at the end of this method.
                    MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    SwRichiestaChiusuraForm_internal = True
                    Me.Close()

                End If

            End If

        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' The builder and a random 12-character .htm name go to
        ' SalvaOggettoHTMLPerElencoModifiche, and the browser is pointed at the value it returns.
        If Not SwRichiestaChiusuraForm_internal Then OggettoBrowser.Navigate(ModuliComuni_internal.SalvaOggettoHTMLPerElencoModifiche(Risultato, ModuliComuni_internal.GenerateRandomString(12) & ".htm"))
        ProgressBarCaricamentoDati.Visible = False
        Me.Cursor = Cursors.Default
        ' Disposing the connection here also covers the open failure and the cancel path.
        CnLog.Dispose()

    End Sub

    ''' <summary>
    ''' The Select has only Case Else, so every database version, Nothing included, goes to the 350
    ''' loader.
    ''' </summary>
    Private Sub CaricaDatiLavorazioniChiamata()

        Select Case VersioneDatabase_internal

            Case Else
                CaricaDatiLavorazioniChiamata350()

        End Select

    End Sub

    ''' <summary>
    ''' Follows the same count, confirm, read and total sequence as the suspension loader, on
    ''' StoricoChiamatePeriodiLavorazione. Each row has four columns and a single operator, and no
    ''' description lookup is made.
    ''' </summary>
    Private Sub CaricaDatiLavorazioniChiamata350()
        Dim CnLog As SqlClient.SqlConnection
        Dim CmLog As SqlClient.SqlCommand
        Dim RsLog As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim SQL As String

        Dim DataInizio As DateTime
        Dim DataFine As DateTime
        Dim NomeOperatore As String, ProgressivoLavorazione As Integer

        Dim TempoLavorazione As New TimeSpan(0)
        Dim SecondiTot As Integer

        Dim ContaModifiche As Integer
        Dim ValoreProgressBar As Integer

        Dim Risultato As New Text.StringBuilder
        Dim Colonna As Integer
        Dim RispostaChiusura As DialogResult = DialogResult.Yes

        Me.Text = My.Resources.Elenco_dei_periodi_di_lavorazione

        ' The connection is disposed at the end whatever happens in between.
        CnLog = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            CnLog.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then

            ' Same filter as the row query, so the count can size the progress bar.
            SQL = "Select count(*) from StoricoChiamatePeriodiLavorazione"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQL &= "   and AnnoRiferimento = @AnnoRiferimento"
            SQL &= "   and NumeroChiamata = @NumeroChiamata"

            CmLog = New SqlClient.SqlCommand(SQL, CnLog)
            CmLog.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CmLog.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
            CmLog.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
            CmLog.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            Try
                RsLog = CmLog.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                With RsLog

                    If .HasRows Then
                        .Read()
                        ProgressBarCaricamentoDati.Maximum = .GetInt32(0)
                    End If

                    ' Closed before the second reader is opened on this connection.
                    .Close()

                End With

            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            If Not Errore Then

                ' Above the limit the user must confirm; No goes to the cancel branch.
                If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then

                    RispostaChiusura = MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " & My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " & My.Resources.Confermi_la_richiesta, _
                                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)

                End If

                If RispostaChiusura = DialogResult.Yes Then

                    ' Read positionally as 0 to 3. suser_sname yields NULL for a SID that cannot
                    ' be resolved, and that NULL becomes StringaNulla_internal below.
                    SQL = "Select ProgressivoLavorazione, DataInizioLavorazione, DataFineLavorazione, suser_sname(SIDOperatoreLavorazione)"
                    SQL &= " from StoricoChiamatePeriodiLavorazione"
                    SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
                    SQL &= "   and AnnoRiferimento = @AnnoRiferimento"
                    SQL &= "   and NumeroChiamata = @NumeroChiamata"

                    CmLog = New SqlClient.SqlCommand(SQL, CnLog)
                    CmLog.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    CmLog.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
                    CmLog.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                    CmLog.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                    Try
                        RsLog = CmLog.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If Not Errore Then

                        With RsLog
                            Risultato.Append("<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_dei_periodi_di_lavorazione & "</u>")
                            Risultato.Append("<br /><br />")

                            ' With no rows, only the "no work periods" text is written, and no
                            ' total is fetched.
                            If .HasRows Then

                                ValoreProgressBar = 0
                                Risultato.Append("<ul>")

                                Do While .Read()

                                    ' Reset for every row; each step below moves to the next
                                    ' SELECT column.
                                    Colonna = 0

                                    'PROGRESSIVO
                                    .GetInt32(Colonna)
                                    ' The progressive in column 0 is read without keeping its
                                    ' value; this step only skips past it.
                                    Colonna += 1

                                    ' A NULL start date makes GetDateTime throw and falls back to
                                    ' the SqlDateTime.MinValue sentinel.
                                    Try
                                        DataInizio = .GetDateTime(Colonna)
                                    Catch ex As Exception
                                        DataInizio = SqlTypes.SqlDateTime.MinValue.Value
                                    End Try
                                    Colonna += 1

                                    ' A NULL end date gets the same sentinel, which marks the work
                                    ' period as still open.
                                    Try
                                        DataFine = .GetDateTime(Colonna)
                                    Catch ex As Exception
                                        DataFine = SqlTypes.SqlDateTime.MinValue.Value
                                    End Try
                                    Colonna += 1

                                    ' NULL or unresolved operator names become
                                    ' StringaNulla_internal.
                                    Try
                                        NomeOperatore = .GetString(Colonna)
                                    Catch ex As Exception
                                        NomeOperatore = StringaNulla_internal
                                    End Try
                                    Colonna += 1

                                    Risultato.Append("<li><font face=""verdana"" size=""2"">")
                                    Risultato.Append(My.Resources.La_lavorazione_del_ticket_è_stata_iniziata_da & "&nbsp;<b>" & NomeOperatore & "</b>")
                                    Risultato.Append("&nbsp;" & My.Resources.Il.ToLower & "&nbsp;<b><font color=""maroon"">" & Format(DataInizio, FormatoDataOraLunga_internal) & "</font></b>")
                                    ' An end date equal to the sentinel is reported as still in
                                    ' progress. Otherwise the end date is appended to the same
                                    ' list item.
                                    If DataFine = SqlTypes.SqlDateTime.MinValue.Value Then
                                        Risultato.Append("&nbsp;" & My.Resources.ed_è_ancora_in_corso & ".")
                                    Else
                                        Risultato.Append("&nbsp;" & My.Resources.e_terminata_il & "&nbsp;<b><font color=""maroon"">" & Format(DataFine, FormatoDataOraLunga_internal) & "</font></b>")
                                    End If

                                    ContaModifiche += 1
                                    ' Capped at Maximum so that rows added after the count cannot
                                    ' push Value out of range.
                                    ProgressBarCaricamentoDati.Value = Math.Min(ContaModifiche, ProgressBarCaricamentoDati.Maximum)

                                Loop

                                Risultato.Append("</ul>")

                                ' The total work time in seconds comes from LogiXSP_internal, not
                                ' from summing the rows listed above.
                                SecondiTot = LogiXSP_internal.FNProcessingTotalTime(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
                                ' For example, 5400 seconds normalises to 1 hour 30 minutes, so
                                ' the hours branch below shows 1 hour and 30 minutes.
                                TempoLavorazione = New TimeSpan(0, 0, SecondiTot)

                                ' Each branch omits the larger units that are zero. The
                                ' less-than-a-minute text is used only when the total is zero or
                                ' negative.
                                If TempoLavorazione > TimeSpan.Zero Then

                                    If TempoLavorazione.Days > 0 Then
                                        Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_lavorato_per_un_totale_di & "&nbsp;<font color=""red"">" & TempoLavorazione.Days & "</font> " & My.Resources.Giorni.ToLower & ",&nbsp;<font color=""red"">" & TempoLavorazione.Hours & "</font> " & My.Resources.ore_e & "&nbsp;<font color=""red"">" & TempoLavorazione.Minutes & "</font> " & My.Resources.Minuti.ToLower & ".</b>")
                                    ElseIf TempoLavorazione.Hours > 0 Then
                                        Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_lavorato_per_un_totale_di & "&nbsp;<font color=""red"">" & TempoLavorazione.Hours & "</font> " & My.Resources.ore_e & "&nbsp;<font color=""red"">" & TempoLavorazione.Minutes & "</font> " & My.Resources.Minuti.ToLower & ".</b>")
                                    Else
                                        Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_lavorato_per_un_totale_di & "&nbsp;<font color=""red"">" & TempoLavorazione.Minutes & "</font> " & My.Resources.Minuti.ToLower & ".</b>")
                                    End If

                                Else
                                    Risultato.Append("<br /><b>" & My.Resources.Il_ticket_è_stato_lavorato_per_meno_di_un_minuto & ".</b>")
                                End If

                            Else

                                ' Shown in place of the list when no work period rows were
                                ' returned.
                                Risultato.Append("<font face=""verdana"" size=""2"">")
                                Risultato.Append("<b>" & My.Resources.Non_ci_sono_periodi_di_lavorazione_per_il_ticket_selezionato & ".</b>")

                            End If

                            .Close()

                        End With

                    Else
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Else

                    ' Setting the close flag before Me.Close makes the final navigation below be
                    ' skipped.
                    MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    SwRichiestaChiusuraForm_internal = True
                    Me.Close()

                End If

            End If

        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Runs after errors too, as long as the close flag is false, so an empty or partial page
        ' can be shown.
        If Not SwRichiestaChiusuraForm_internal Then OggettoBrowser.Navigate(ModuliComuni_internal.SalvaOggettoHTMLPerElencoModifiche(Risultato, ModuliComuni_internal.GenerateRandomString(12) & ".htm"))
        ProgressBarCaricamentoDati.Visible = False
        Me.Cursor = Cursors.Default
        CnLog.Dispose()

    End Sub

    ''' <summary>
    ''' Chooses the workstation-changes loader by database version: only a version equal to 3.5.0
    ''' uses the 350 loader, and every other value uses 351.
    ''' </summary>
    Private Sub CaricaDatiModifichePostazione()

        If VersioneDatabase_internal = New Version(3, 5, 0) Then

            CaricaDatiModifichePostazione350()

        Else

            CaricaDatiModifichePostazione351()

        End If

    End Sub

#End Region

End Class

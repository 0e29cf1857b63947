' Fills the hardware grid from two SQL queries on one connection: a COUNT query that sizes the
' progress bar, then the extraction query whose rows are mapped column by column into an
' OggettoHardware302 and passed to AggiungiRigaTabellaHardware. Both commands start with
' BeginExecuteReader and are polled on the UI thread with Application.DoEvents, so the window
' keeps repainting while the server works. SwCaricamentoGrigliaDatiInEsecuzione_internal blocks a
' second load during this one. SwRichiestaChiusuraForm is checked at the extraction wait and at
' every row, so a close request stops reading and skips the final UI updates.
Option Explicit On

Imports LanleRix.Forms.Documenti.Grafici
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.Forms.GestioneHardware
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.DBM
Imports System.Data.SqlClient

Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Errors from opening the connection or ending a query go into SwErrore and MessaggioErrore
    ''' and are shown with MsgBox instead of propagating; errors while reading rows are shown by
    ''' their own handler.
    ''' </summary>
    Public Overrides Sub CaricaTabellaHardwareAsincrona()
        Dim AsynchCom As SqlCommand
        Dim DBReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""

        Dim IRis As IAsyncResult
        Dim OggettoHardwareLetto As OggettoHardware302
        Dim NumeroRecordLetti As Long
        Dim a As Short

        Dim ConnessioneSQLServer As SqlConnection
        Dim Parametri As SP = New SP(ConnectionTimeOut_internal)
        Dim PerformaceCounter As New Stopwatch
        Dim StringaPerformance As String = ""

        ' DoEvents below lets the user start another load while this one is waiting; this guard
        ' rejects that re-entry, and the flag is cleared only at the end of the method, on the
        ' success and error paths alike.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, vbOKOnly + vbCritical, My.Resources.Attenzione)
            Exit Sub
        End If

        Icone_internal = New LanleRix.IconeHardware.Icone

        SwCaricamentoGrigliaDatiInEsecuzione_internal = True

        ' elimina righe pregresse dalla griglia dati
        GrigliaDatiVB.Rows.Clear()

        AggiungiTestataTabellaHardware()

        ' apri connessione al database (asincrona)
        ConnessioneSQLServer = New SqlConnection(Parametri.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

        Try
            ' If the open fails, the loading is skipped, the grid stays empty and the error is
            ' shown.
            ConnessioneSQLServer.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If Not SwErrore Then
            ' COUNT(*)
            AsynchCom = New SqlCommand(StringaCountSQL_internal, ConnessioneSQLServer)
            ' A CommandTimeout of 0 means no time limit, and this first wait loop has no close
            ' check, so the form waits until the count finishes.
            AsynchCom.CommandTimeout = 0
            ' BeginExecuteReader returns at once; the loop spins on IsCompleted and pumps
            ' messages, keeping all work on the UI thread so grid and progress bar can be touched
            ' directly.
            IRis = AsynchCom.BeginExecuteReader
            ' aggioro i form
            Application.DoEvents()
            ' attendi asincronicamente il completamento della query
            Do Until IRis.IsCompleted
                ' aggiorna form
                Application.DoEvents()
            Loop

            ' A server-side failure of the count query surfaces here and is captured into SwErrore
            ' instead of being thrown.
            Try
                DBReader = AsynchCom.EndExecuteReader(IRis)
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            ' se connessione lettura dati OK
            If Not SwErrore Then

                ' ======================================
                ' | LETTURA NUMERO TOTALE RECORD TARGET |
                ' ======================================
                With DBReader
                    If .HasRows Then
                        .Read()
                        ' The count is read as Int32 from ordinal 0 and also saved in
                        ' ProgressBarMaximumSalvato so the row loop can restore it; a count of 250
                        ' gives a bar from 0 to 250.
                        NumeroRecord = .GetInt32(0)

                        ' Imposta progress bar
                        ProgressBarCaricamentoDati.Maximum = NumeroRecord
                        ProgressBarMaximumSalvato = NumeroRecord
                    Else
                        ' With no count row the maximum is 0, so the row loop never sets a
                        ' progress value: after the first row the counter is already 1, above the
                        ' maximum.
                        NumeroRecord = 0
                        ProgressBarCaricamentoDati.Maximum = 0
                        ProgressBarMaximumSalvato = 0
                    End If
                    ' Chiudi il datareader
                    .Close()
                End With
            End If

            '  ========================================
            '  | ESECUZIONE DELLA QUERY DI ESTRAZIONE |
            '  ========================================
            AsynchCom = New SqlCommand(StringaQuerySQL_internal, ConnessioneSQLServer)
            AsynchCom.CommandTimeout = 0
            IRis = AsynchCom.BeginExecuteReader
            ' aggiorna i form
            Application.DoEvents()

            ' Aggiorna titolo
            Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso

            ' attendi asincronicamente il completamento della query
            PerformaceCounter.Start()

            ' The loop ends on completion or on a close request. Title update and DoEvents run
            ' only when elapsed milliseconds are an exact multiple of 500, e.g. at 1000 ms but not
            ' 1001 ms; other iterations just spin.
            Do Until IRis.IsCompleted Or SwRichiestaChiusuraForm
                ' mostra timer prestazioni query
                If PerformaceCounter.ElapsedMilliseconds Mod 500 = 0 Then
                    ' Zero padding prefixes "00" and keeps the last two characters: 7 becomes
                    ' "007", then "07". Elapsed.Minutes runs 0 to 59, so after an hour the display
                    ' restarts from "00".
                    StringaPerformance = Strings.Right("00" & PerformaceCounter.Elapsed.Minutes, 2)
                    StringaPerformance = StringaPerformance & ":" & Strings.Right("00" & PerformaceCounter.Elapsed.Seconds, 2)
                    Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & StringaPerformance & ")"

                    ' aggiorno frammento per consentire alla UI di gestire i messaggi di minimizzazione, massimizzazione, chiusura ecc
                    Application.DoEvents()
                End If
            Loop
            ' On a close request EndExecuteReader is never called and the pending command is left
            ' to the connection close below; row loading and result display are skipped.
            If Not SwRichiestaChiusuraForm Then
                Try
                    DBReader = AsynchCom.EndExecuteReader(IRis)
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                ' se connessione lettura dati OK
                If Not SwErrore Then

                    ' cursore di attesa
                    Me.Cursor = Cursors.WaitCursor

                    ' preleva tutti i record dal datareader
                    With DBReader
                        ' Without rows the grid stays empty and NumeroRecordLetti stays 0, which
                        ' the final title then reports.
                        If .HasRows Then
                            NumeroRecordLetti = 0
                            ProgressBarCaricamentoDati.Value = NumeroRecordLetti
                            ProgressBarCaricamentoDati.Visible = True

                            ' Any exception in the row loop, such as a NULL in a column read
                            ' without its own handler, stops reading at that row and shows its
                            ' message; rows already added stay, and the reader and connection are
                            ' still closed.
                            Try
                                ' And evaluates both operands, so Read is still called once more
                                ' when a close has been requested before the flag ends the loop.
                                Do While .Read() And Not SwRichiestaChiusuraForm

                                    ' Messages are pumped on rows 0, 30, 60 and so on, because
                                    ' this check runs before the counter is incremented.
                                    If NumeroRecordLetti Mod 30 = 0 Then
                                        ' aggiorna form
                                        Application.DoEvents()
                                    End If

                                    ' Re-applying the saved maximum on every row undoes any change
                                    ' made to the bar's Maximum while DoEvents ran.
                                    If Not SwRichiestaChiusuraForm Then

                                        ' massimo fisso
                                        ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                        ProgressBarCaricamentoDati.Visible = True
                                    End If

                                    ' accedi ai campi della tabella
                                    a = 0
                                    ' Columns are read by the running ordinal a, so
                                    ' StringaQuerySQL_internal must return exactly these 75
                                    ' columns (ordinals 0 to 74) in this order with matching
                                    ' types; adding or removing one shifts every later field.
                                    OggettoHardwareLetto.SIDOrganizzazione = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.DescrizioneOrganizzazione = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.SIDArea = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDSito = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDBuilding = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDPiano = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDRoom = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDPostazione = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDHardware = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDTipoHardware = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDProduttoreHardware = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDModelloHardware = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.EreditaProprietarioDaPostazione = .GetBoolean(a) : a += 1
                                    OggettoHardwareLetto.EreditaCentriCostoDaProprietario = .GetBoolean(a) : a += 1
                                    OggettoHardwareLetto.SIDPostazioneProprietario = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDCentroCosto = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDCentroSubCosto = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDCentroSubSubCosto = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDContratto = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDPriorità = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDCopertura = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDFornitore = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.SIDGruppoSupporto = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.NumeroBolla = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.DataBolla = .GetDateTime(a) : a += 1
                                    OggettoHardwareLetto.DataDecorrenzaGaranzia = .GetDateTime(a) : a += 1
                                    OggettoHardwareLetto.DurataGaranziaMesi = .GetByte(a) : a += 1
                                    OggettoHardwareLetto.DescrizioneHardware = Trim(.GetString(a)) : a += 1
                                    ' This date and DataUltimaLogin and the two operator logins
                                    ' each have a handler: if the getter throws, for instance on a
                                    ' NULL value, a placeholder is stored (ModuloInizio.DATA_DUMMY
                                    ' for dates, "---\---" for logins) and a is still advanced
                                    ' after End Try so later ordinals stay aligned.
                                    Try
                                        OggettoHardwareLetto.DataUltimoAggiornamentoAutomatico = .GetDateTime(a)
                                    Catch ex As Exception
                                        OggettoHardwareLetto.DataUltimoAggiornamentoAutomatico = ModuloInizio.DATA_DUMMY
                                    End Try
                                    a += 1
                                    OggettoHardwareLetto.AttivaAggiornamentoAutomatico = .GetBoolean(a) : a += 1
                                    OggettoHardwareLetto.AttivaAssistenzaHardware = .GetBoolean(a) : a += 1
                                    OggettoHardwareLetto.NomeNetBIOS = Trim(.GetString(a)) : a += 1
                                    Try
                                        OggettoHardwareLetto.DataUltimaLogin = .GetDateTime(a)
                                    Catch ex As Exception
                                        OggettoHardwareLetto.DataUltimaLogin = ModuloInizio.DATA_DUMMY
                                    End Try
                                    a += 1
                                    OggettoHardwareLetto.LoginUtente = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.NomeUtente = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.DominioWorkgroup = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.NomeSistemaOperativo = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.VersioneSistemaOperativo = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.ServicePackSistemaOperativo = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.LinguaSistemaOperativo = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.RAM = .GetInt64(a) : a += 1
                                    OggettoHardwareLetto.TipoCPU = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.NumeroCPU = .GetInt16(a) : a += 1
                                    OggettoHardwareLetto.NumeroCore = .GetInt16(a) : a += 1
                                    OggettoHardwareLetto.NumeroVCPU = .GetInt16(a) : a += 1
                                    OggettoHardwareLetto.VelocitàCPU = .GetInt16(a) : a += 1
                                    OggettoHardwareLetto.IndirizzoMAC = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.IndirizzoIPv4 = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.IndirizzoIPv6 = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.Matricola = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.SerialNumber = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.VersioneBIOS = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.DataBIOS = .GetDateTime(a) : a += 1
                                    OggettoHardwareLetto.PasswordBIOS = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.Note = Trim(.GetString(a)) : a += 1
                                    Try
                                        OggettoHardwareLetto.LoginOperatoreModifica = Trim(.GetString(a))
                                    Catch ex As Exception
                                        OggettoHardwareLetto.LoginOperatoreModifica = "---\---"
                                    End Try
                                    a += 1
                                    OggettoHardwareLetto.DataModifica = .GetDateTime(a) : a += 1
                                    OggettoHardwareLetto.DataScadenzaGaranzia = .GetDateTime(a) : a += 1
                                    OggettoHardwareLetto.UUID = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.MatricolaRilevata = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.SerialNumberRilevato = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.UUIDRilevato = .GetGuid(a) : a += 1
                                    Try
                                        OggettoHardwareLetto.LoginOperatoreCreazione = Trim(.GetString(a))
                                    Catch ex As Exception
                                        OggettoHardwareLetto.LoginOperatoreCreazione = "---\---"
                                    End Try
                                    a += 1
                                    OggettoHardwareLetto.DataCreazione = .GetDateTime(a) : a += 1
                                    OggettoHardwareLetto.DescrizioneProduttoreRilevata = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.DescrizioneModelloRilevata = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.IMEI = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.PUK = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.MSISDN = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.SIDFlag1Hardware = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.NoteFlag1Hardware = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.SIDFlag2Hardware = .GetGuid(a) : a += 1
                                    OggettoHardwareLetto.NoteFlag2Hardware = Trim(.GetString(a)) : a += 1
                                    OggettoHardwareLetto.SIDFlag3Hardware = .GetGuid(a) : a += 1
                                    ' The last column needs no increment; the same
                                    ' OggettoHardwareLetto variable is reused for each row, with
                                    ' every field overwritten before AggiungiRigaTabellaHardware
                                    ' receives it.
                                    OggettoHardwareLetto.NoteFlag3Hardware = Trim(.GetString(a))

                                    ' aggiungi record alla griglia
                                    AggiungiRigaTabellaHardware(OggettoHardwareLetto)

                                    ' aggiorna numero record caricati
                                    NumeroRecordLetti += 1
                                    ' The <= check keeps Value within range when more rows arrive
                                    ' than the earlier count reported: with a count of 100, the
                                    ' 101st row leaves the bar at 100, since a Value above Maximum
                                    ' would throw.
                                    If Not SwRichiestaChiusuraForm AndAlso NumeroRecordLetti <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = NumeroRecordLetti

                                        ' mostra timer prestazioni query
                                        StringaPerformance = Strings.Right("00" & PerformaceCounter.Elapsed.Minutes, 2)
                                        StringaPerformance = StringaPerformance & ":" & Strings.Right("00" & PerformaceCounter.Elapsed.Seconds, 2)
                                        Me.Text = My.Resources.Elenco_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & StringaPerformance & ")"
                                    End If
                                Loop
                            Catch ex As Exception
                                ' mostra errore
                                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            End Try
                        End If

                        ' chiudi datareader
                        Try
                            ' The reader close has its own handler so a failure here cannot skip
                            ' the cursor reset and connection close that follow.
                            .Close()
                        Catch ex As Exception

                        End Try
                    End With

                    ' risistema cursore
                    Me.Cursor = Cursors.Default
                Else
                    ' mostra errore lettura dati
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            End If

            ' chiudi connessione
            ConnessioneSQLServer.Close()

            ' Column resizing, the final title and hiding the bar happen only when no close was
            ' requested.
            If Not SwRichiestaChiusuraForm Then
                ' ridimensiona le colonne
                GrigliaDatiVB.AutoResizeColumns()

                ' The title reports the rows actually read, not the COUNT result, followed by the
                ' Elementi resource text in lower case.
                Me.Text = TitoloFinestra_internal & " (" & NumeroRecordLetti & " " & My.Resources.Elementi.ToLower & ")"

                ProgressBarCaricamentoDati.Visible = False
            End If

            ' ferma timer prestazioni query
            PerformaceCounter.Stop()

            ' verifica se visualizzare la scheda automaticamente
            If SwMostraSchedaAutomatica Then
                ' The card opens only when the grid holds exactly one row, using the SIDHardware
                ' in the Tag of the first selected row; zero or several rows close the form and
                ' report that the item does not exist.
                If GrigliaDatiVB.Rows.Count = 1 Then
                    ' aggiorna form
                    Application.DoEvents()

                    ' vai alla specifica riga
                    Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag

                    ' mostra scheda oggetto hardware
                    MostraOggettoHardware(PuntatoreOggettoHardware.SIDHardware)
                Else
                    Me.Close()
                    MsgBox(My.Resources.L_oggetto_hardware_specificato_non_esiste, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If

                ' Clearing the flag after one attempt keeps a later call of this method from
                ' repeating the automatic step.
                SwMostraSchedaAutomatica = False
            End If
        Else
            ' mostra errore connessione
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        ' Reached also after a connection error or a close request, so the guard at the top
        ' accepts the next load.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False
    End Sub
End Class

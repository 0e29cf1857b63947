' Lists hardware transfers in a form that is shown without blocking its caller.
' ShowNoDialogConDati runs a count query to size the progress bar, stores the main query, title,
' progress bar and asset reference in the class's _internal fields, and shows the form.
' CaricaTabellaTrasferimentiHardwareAsincrona then runs that stored query and, for each row, looks
' up the location of the source and destination workstations on a second connection before adding
' a grid row. Both methods poll their asynchronous SQL calls while pumping messages, so the window
' keeps repainting. SwCaricamentoGrigliaDatiInEsecuzione_internal stops two loads from
' overlapping, and SwRichiestaChiusuraForm_internal, set by EseguiClosing, ends waits and loops
' early.
Imports System.IO
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.ModuliComuni.Messaggi
Imports LanleRix.StoredProcedures
Imports Microsoft.Web
Imports Microsoft.Web.Administration

Partial Public Class FormElencoTrasferimentiHardwareEreditato
    Inherits FormElencoTrasferimentiHardwareEreditatoGenerico


    ''' <summary>
    ''' Returns True only when the count query succeeds and the form is shown. It returns False when
    ''' a load is already running or when opening, starting or ending the count query fails, and a
    ''' message box is shown in each of those cases. The count is taken from the first column of the
    ''' first row as an Int32. For example, a count of 1250 sets both the bar's Maximum and the
    ''' saved maximum to 1250, while an empty result sets both to 0. This call must come before the
    ''' load method, because the load reads the query, the progress bar reference and the saved
    ''' maximum that this call stores.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar, ByRef PuntaAsset As LanleRix.Struttura.Asset, ByVal Titolo As String) As Boolean
        Dim ConessioneSql As System.Data.SqlClient.SqlConnection
        Dim ComandoSql As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim NumeroTotaleRecord As Long

        Dim RisultatoQuery As IAsyncResult

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        ' Starts as False so that every exit path that does not reach the Show call reports
        ' failure.
        ShowNoDialogConDati = False

        ' Runs before the busy check, so it executes even when the call is then refused because a
        ' load is in progress.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            PuntatoreAsset = PuntaAsset
            ' A fresh table object is built from the current database version each time a new
            ' query is accepted.
            Me.TabellaTrasferimentiHardware_internal = New TabellaTrasferimentiHardware(Me.VersioneDataBase_internal)
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo

            ' The connection string comes from StringaConnessioneAsincrona, because the query is
            ' run with BeginExecuteReader/EndExecuteReader rather than synchronously.
            ConessioneSql = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(Me.NomeServer_internal, Me.NomeDataBase_internal))

            Try
                ConessioneSql.Open()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then
                ComandoSql = New System.Data.SqlClient.SqlCommand(StringaCountSQL_internal, ConessioneSql)

                Try
                    ' A failure to start the query is shown immediately in its own message box
                    ' instead of being stored in MessaggioErrore like the other failures.
                    RisultatoQuery = ComandoSql.BeginExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try


                If SwErrore = False Then
                    Application.DoEvents()

                    ' Waits for the count query while still processing window messages, so the UI
                    ' does not freeze during the count.
                    Do Until RisultatoQuery.IsCompleted
                        Application.DoEvents()
                    Loop

                    Try
                        MyDataReader = ComandoSql.EndExecuteReader(RisultatoQuery)
                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If SwErrore = False Then
                        With MyDataReader
                            ' HasRows is checked before reading, so an empty result leaves the bar
                            ' at 0 instead of failing on GetInt32.
                            If .HasRows = True Then
                                .Read()
                                NumeroTotaleRecord = .GetInt32(0)

                                ProgressBarCaricamentoDati_internal.Maximum = NumeroTotaleRecord
                                ' This saved copy is what the load loop writes back into Maximum
                                ' on every row, after DoEvents has run.
                                ProgressBarMaximumSalvato_internal = NumeroTotaleRecord
                            Else
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If

                            ' The reader is closed before the connection is closed below.
                            .Close()
                        End With
                    End If
                End If

                ' Reached only when Open succeeded, so the connection is closed whether or not the
                ' count query itself worked.
                ConessioneSql.Close()
            End If

            If SwErrore = False Then
                ' Shown modelessly, so control returns to the caller at once and the grid stays
                ' empty until the load method runs.
                MyBase.Show()
                ShowNoDialogConDati = True
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            'Se il caricamento è già avviato lo blocco
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Function

    ''' <summary>
    ''' Prepares the grid after the base load. It tags the form with its MDI child kind, sizes the
    ''' window, attaches the transfer context menu, allows column reordering and empties any
    ''' existing rows.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = LanleRix.TipoMDIChild.ELENCO_TRASFERIMENTI_HARDWARE

        CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripTrasferimentiHardware
        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.AllowUserToOrderColumns = True
        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Runs when the form starts closing. Besides raising the stop flag that the load loops poll,
    ''' it resets the shared progress bar so that it does not stay visible with stale progress.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, e As FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        'Imposto esplicitamente la variabile che indica una richiesta di 
        'chiusura del form, in modo tale che se si è in ciclo di caricamento query
        '(ciclo in aspetto che la form venga eventualmente aperta) 
        'l'esecuzione sia "agganciata" all'evento del caricamento e possa avvenire 'la chiusura.
        SwRichiestaChiusuraForm_internal = True

        ' The bar is shared with the caller that passed it in, so it is reset and hidden here
        ' rather than left showing this form's progress.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the grid from StringaQuerySQL_internal. Each main row gives an organisation, the
    ''' hardware, the modification date, the from and to workstations, a reason and a login. For the
    ''' from and to workstations, the method queries Postazioni for their area, site, building,
    ''' floor and room IDs, then appends one grid row. The loop stops when the data ends, when a
    ''' lookup fails, or when the form is closing. The title shows elapsed time and, at the end, the
    ''' number of rows added.
    ''' </summary>
    Public Overrides Sub CaricaTabellaTrasferimentiHardwareAsincrona()
        Dim ConessioneSql As System.Data.SqlClient.SqlConnection
        Dim ComandoSql As System.Data.SqlClient.SqlCommand

        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim SwErroreGenerale As Boolean


        Dim ConessioneSqlSecondaria As System.Data.SqlClient.SqlConnection
        Dim ComandoSqlSecondaria As System.Data.SqlClient.SqlCommand

        Dim MyDataReaderSecondario As System.Data.SqlClient.SqlDataReader = Nothing

        Dim SwErroreSecondario As Boolean

        Dim MessaggioErrore As String = ""
        Dim SqlTemp As String = ""

        Dim NumeroTotaleRecord As Long

        Dim MyTimeGrigliaDati As New Stopwatch
        Dim ElapsedTimeGrigliaDati As String = ""

        Dim RisultatoQuery As IAsyncResult

        ' Only one load may run per form, and the flag is raised at once so that a re-entrant call
        ' made during DoEvents is refused.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            'Imposto subito la variabile per segnalare che il caricamento è in corso
            'In modo da non avviarne un altro.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' A new icon set and a freshly built header are prepared for each load, after the old
            ' rows are cleared.
            Icone_internal = New IconeHardware.Icone
            GrigliaDatiVB.Rows.Clear()
            AggiungiTestataTabellaTrasferimentiHardware()

            'Uso una connessione stringa asincrona
            '   WorkArounding per eliminare errore Model NotReady (Insufficient data in reader stream)
            ConessioneSql = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' A second connection is opened so that the per-row lookups do not run on the
            ' connection whose main reader stays open for the whole read loop.
            ConessioneSqlSecondaria = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                ConessioneSql.Open()
            Catch ex As Exception
                SwErroreGenerale = True
                MessaggioErrore = ex.Message
            End Try

            ' A failure here also sets SwErroreGenerale, because the per-row lookups need this
            ' connection.
            Try
                ConessioneSqlSecondaria.Open()
            Catch ex As Exception
                If SwErroreGenerale = False Then MessaggioErrore = ex.Message
                SwErroreGenerale = True
            End Try

            If SwErroreGenerale = False Then


                ComandoSql = New System.Data.SqlClient.SqlCommand(StringaQuerySQL_internal, ConessioneSql)
                ' A CommandTimeout of 0 means no timeout, so a slow main query is waited for until
                ' it completes or the form is closed.
                ComandoSql.CommandTimeout = 0
                RisultatoQuery = ComandoSql.BeginExecuteReader()
                Application.DoEvents()

                Text = My.Resources.Elenco_trasferimenti_per_oggetto_hardware & " - " & My.Resources.Caricamento_in_corso
                MyTimeGrigliaDati.Start()
                ' The elapsed-time title is refreshed only when the elapsed milliseconds are an
                ' exact multiple of 500. The value is shown as mm:ss built from the Minutes and
                ' Seconds components, so 75 s shows as "01:15". Because Minutes is only the
                ' minutes part, 65 minutes shows as "05".
                Do Until RisultatoQuery.IsCompleted Or SwRichiestaChiusuraForm_internal = True
                    If MyTimeGrigliaDati.ElapsedMilliseconds Mod 500 = 0 Then
                        ElapsedTimeGrigliaDati = Strings.Right("00" & MyTimeGrigliaDati.Elapsed.Minutes, 2)
                        ElapsedTimeGrigliaDati &= ":" & Strings.Right("00" & MyTimeGrigliaDati.Elapsed.Seconds, 2)
                        Text = My.Resources.Elenco_trasferimenti_per_oggetto_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & ElapsedTimeGrigliaDati & ")"
                        Application.DoEvents()
                    End If
                Loop

                ' When a close was requested during the wait, the reader is never ended or read,
                ' and the code goes straight to closing both connections.
                If SwRichiestaChiusuraForm_internal = False Then
                    Try
                        MyDataReader = ComandoSql.EndExecuteReader(RisultatoQuery)
                    Catch ex As Exception
                        SwErroreGenerale = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If SwErroreGenerale = False Then

                        With MyDataReader
                            If .HasRows = True Then
                                ' From here on this variable counts the grid rows added, not the
                                ' total taken from the count query.
                                NumeroTotaleRecord = 0

                                ProgressBarCaricamentoDati_internal.Visible = True
                                ProgressBarCaricamentoDati_internal.Value = NumeroTotaleRecord

                                SwErroreSecondario = False

                                Try
                                    ' Because VB's And evaluates every operand, Read is called and
                                    ' advances the reader before the two flags are tested. Every
                                    ' 30 rows counted (0, 30, 60, …), the messages are pumped so
                                    ' that a close request can be seen.
                                    Do While .Read = True And SwErroreSecondario = False And SwRichiestaChiusuraForm_internal = False

                                        'In questa maniera evito di ingolfare completamente il ciclo di AddRows
                                        'dando tempo a windows di interpretare correttamente il messaggio di chiusura 
                                        'della form. In caso contrario il sistema non è in grado di chiudere i form 
                                        'fin a quando il ciclo di caricamento non è completato, rendendo inutilizzabile 
                                        'il programma fin quando non finisce il caricamento 
                                        'se si aprono form molto numerosi.
                                        If NumeroTotaleRecord Mod 30 = 0 Then Application.DoEvents()

                                        ' The Maximum is restored from the saved copy on every
                                        ' row, and only while the form is not closing.
                                        If SwRichiestaChiusuraForm_internal = False Then
                                            'Qusto serve per permettere l'aggiornamento della ProgressBarCaricamentoDati_internal (compare
                                            'all'interno di un panel, l'unico controllo non caricato dinamicamente, che
                                            'visualizza l'avanzamento del caricamento. Per ora è l'unica soluzione trovata
                                            'se aggiornata in maniera normale ha il difetto che rimane sempre 
                                            'reiniziallizata al valore utilizzato 
                                            'prima del richiamo della DoEvent.
                                            ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                            ProgressBarCaricamentoDati_internal.Visible = True
                                        End If

                                        'In aggiunta al caricamento dati per i controlli di visualizzazione
                                        'carichiamo i dati anche per i controlli di editing
                                        SIDOrganizzazione_internal = .GetGuid(0)

                                        ' The main query must return, in this order: organisation
                                        ' GUID, hardware GUID, modification date, from workstation
                                        ' GUID, to workstation GUID, reason string and login
                                        ' string, because the columns are read by position.
                                        SIDHardware_internal = .GetGuid(1)

                                        DataModifica_internal = .GetDateTime(2)

                                        SIDPostazioneDa_internal = .GetGuid(3)
                                        SIDPostazioneA_internal = .GetGuid(4)


                                        ' A NULL reason makes GetString throw. That exception is
                                        ' caught only by the outer Catch, which ends the whole
                                        ' loop.
                                        CausaleTrasferimento_internal = Trim(.GetString(5))

                                        Try
                                            ' A NULL or non-string login does not stop the load;
                                            ' the login is replaced with the placeholder
                                            ' "---\---".
                                            LoginOperatoreModifica_internal = Trim(.GetString(6))
                                        Catch ex As Exception
                                            LoginOperatoreModifica_internal = "---\---"
                                        End Try

                                        ' The lookup query is parameterised on organisation and
                                        ' workstation, and it returns the five location GUIDs in
                                        ' the order the fields below read them.
                                        SqlTemp = ""
                                        SqlTemp &= "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                                        SqlTemp &= " from Postazioni"
                                        SqlTemp &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                        SqlTemp &= "   and SIDPostazione = @SIDPostazione"

                                        ComandoSqlSecondaria = New System.Data.SqlClient.SqlCommand(SqlTemp, ConessioneSqlSecondaria)
                                        ComandoSqlSecondaria.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                                        ComandoSqlSecondaria.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneDa_internal)
                                        ComandoSqlSecondaria.CommandTimeout = 0
                                        ' First lookup, for the source workstation
                                        ' (SIDPostazioneDa_internal).
                                        RisultatoQuery = ComandoSqlSecondaria.BeginExecuteReader()

                                        Do While RisultatoQuery.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                        Loop

                                        ' When closing, no lookup results are read and no row is
                                        ' added; the loop condition then ends the loop.
                                        If SwRichiestaChiusuraForm_internal = False Then

                                            Try
                                                MyDataReaderSecondario = ComandoSqlSecondaria.EndExecuteReader(RisultatoQuery)
                                            Catch ex As Exception
                                                SwErroreSecondario = True
                                                MessaggioErrore = ex.Message
                                            End Try

                                            If SwErroreSecondario = False Then
                                                With MyDataReaderSecondario
                                                    ' A workstation missing from Postazioni does not
                                                    ' stop the row; all five source location IDs become
                                                    ' GUID_NULLO.
                                                    If .HasRows = True Then
                                                        .Read()

                                                        SIDAreaDa_internal = .GetGuid(0)
                                                        SIDSitoDa_internal = .GetGuid(1)
                                                        SIDBuildingDa_internal = .GetGuid(2)
                                                        SIDPianoDa_internal = .GetGuid(3)
                                                        SIDRoomDa_internal = .GetGuid(4)
                                                    Else
                                                        SIDAreaDa_internal = GUID_NULLO
                                                        SIDSitoDa_internal = GUID_NULLO
                                                        SIDBuildingDa_internal = GUID_NULLO
                                                        SIDPianoDa_internal = GUID_NULLO
                                                        SIDRoomDa_internal = GUID_NULLO
                                                    End If

                                                    ' The reader must be closed before the same
                                                    ' secondary connection is reused for the destination
                                                    ' lookup.
                                                    .Close()
                                                End With


                                                SqlTemp = ""
                                                SqlTemp &= "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                                                SqlTemp &= " from Postazioni"
                                                SqlTemp &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                SqlTemp &= "   and SIDPostazione = @SIDPostazione"

                                                ' Same query as before, now for the destination
                                                ' workstation. This command keeps the default
                                                ' timeout, and its wait loop pumps messages.
                                                ComandoSqlSecondaria = New System.Data.SqlClient.SqlCommand(SqlTemp, ConessioneSqlSecondaria)
                                                ComandoSqlSecondaria.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                                                ComandoSqlSecondaria.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneA_internal)
                                                RisultatoQuery = ComandoSqlSecondaria.BeginExecuteReader()
                                                Do While RisultatoQuery.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                                    Application.DoEvents()
                                                Loop

                                                If SwRichiestaChiusuraForm_internal = False Then

                                                    Try
                                                        MyDataReaderSecondario = ComandoSqlSecondaria.EndExecuteReader(RisultatoQuery)
                                                    Catch ex As Exception
                                                        SwErroreSecondario = True
                                                        MessaggioErrore = ex.Message
                                                    End Try

                                                    If SwErroreSecondario = False Then
                                                        With MyDataReaderSecondario
                                                            If .HasRows = True Then
                                                                .Read()

                                                                SIDAreaA_internal = .GetGuid(0)
                                                                SIDSitoA_internal = .GetGuid(1)
                                                                SIDBuildingA_internal = .GetGuid(2)
                                                                SIDPianoA_internal = .GetGuid(3)
                                                                SIDRoomA_internal = .GetGuid(4)
                                                            Else
                                                                SIDAreaA_internal = GUID_NULLO
                                                                SIDSitoA_internal = GUID_NULLO
                                                                SIDBuildingA_internal = GUID_NULLO
                                                                SIDPianoA_internal = GUID_NULLO
                                                                SIDRoomA_internal = GUID_NULLO
                                                            End If

                                                            .Close()
                                                        End With

                                                        ' Called with no arguments once every _internal
                                                        ' field for this row has been assigned: the
                                                        ' organisation and hardware, the date, the reason,
                                                        ' the login and both sets of location IDs.
                                                        AggiungiRigaTabellaTrasferimenti()

                                                        NumeroTotaleRecord += 1

                                                        If SwRichiestaChiusuraForm_internal = False Then
                                                            ' Keeps Value within the bar's range. If the count
                                                            ' said 100 but the main query yields 105 rows, rows
                                                            ' 101–105 are still added, but the bar stays at 100
                                                            ' and the title's elapsed time stops updating.
                                                            If NumeroTotaleRecord <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                                'Aggiorno la ProgressBar
                                                                ProgressBarCaricamentoDati_internal.Value = NumeroTotaleRecord

                                                                ElapsedTimeGrigliaDati = Strings.Right("00" & MyTimeGrigliaDati.Elapsed.Minutes, 2)
                                                                ElapsedTimeGrigliaDati &= ":" & Strings.Right("00" & MyTimeGrigliaDati.Elapsed.Seconds, 2)


                                                                Text = My.Resources.Elenco_trasferimenti_per_oggetto_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & ElapsedTimeGrigliaDati & ")"
                                                            End If
                                                        End If
                                                    Else
                                                        ' A failed destination lookup sets
                                                        ' SwErroreSecondario, so the loop ends at its next
                                                        ' test; rows already added stay in the grid.
                                                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                    End If

                                                End If
                                            Else
                                                ' A failed source lookup also ends the loop, and its
                                                ' destination lookup is skipped.
                                                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                        End If
                                    Loop
                                Catch ex As Exception
                                    ' Any other exception in the loop, such as a NULL reason or a
                                    ' wrong column type, shows a message and ends the load; rows
                                    ' already added stay in the grid.
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try

                            End If
                            ' The main reader is closed whether or not it had rows.
                            .Close()
                        End With

                    End If
                End If

                ' Both connections are closed even after a close request, before the final title
                ' is written.
                ConessioneSql.Close()
                ConessioneSqlSecondaria.Close()


                ' Final title example: with 42 rows added it becomes the stored title followed by
                ' "(42 elementi)". If ending the main query failed, only the stored title is
                ' shown.
                If SwRichiestaChiusuraForm_internal = False Then
                    GrigliaDatiVB.AutoResizeColumns()
                    If SwErroreGenerale = False Then
                        Text = TitoloFinestra_internal & " (" & NumeroTotaleRecord & " " & My.Resources.Elementi.ToLower & ")"
                    Else
                        Text = TitoloFinestra_internal
                    End If

                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                MyTimeGrigliaDati.Stop()
            Else
                ' Either Open failed here, so both connections are closed and the stored message
                ' is shown; no query was started.
                ConessioneSql.Close()
                ConessioneSqlSecondaria.Close()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Clearing the flag after both the success and failure branches lets a later call
            ' start a new load.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            'Se il caricamento è già avviato lo blocco
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

End Class

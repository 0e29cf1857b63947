' Fills the transfer grid by running the query in StringaQuerySQL_internal asynchronously, then
' looking up, for each transfer row, the area, site, building, floor and room of the source and
' destination workstations in Postazioni over a second connection. While each asynchronous query
' runs, the method polls its IAsyncResult and pumps Windows messages with Application.DoEvents, so
' the form keeps responding and a close request (SwRichiestaChiusuraForm_internal) can cut loading
' short at any wait. Each row's values are placed in form fields before
' AggiungiRigaTabellaTrasferimenti is called. A busy flag blocks a second load from starting while
' one is in progress.
Imports LanleRix.Forms, LanleRix.Stampe
Imports LanleRix.IconeHardware
Imports System.Data.SqlTypes

Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato
    Inherits FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico

#Region "Variabili locali"

#End Region

    ''' <summary>
    ''' Runs on the UI thread; all waiting is done by polling loops that call Application.DoEvents,
    ''' which is why the method guards itself against re-entry and checks for a close request after
    ''' every wait.
    ''' </summary>
    Public Overrides Sub CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim SwErroreDtr As Boolean

        Dim Conn1 As SqlClient.SqlConnection
        Dim Cmd1 As SqlClient.SqlCommand
        Dim Dtr1 As SqlClient.SqlDataReader
        Dim SwErroreDtr1 As Boolean

        Dim StringaErrore As String = ""
        Dim StringaQuery As String = ""
        Dim ar As IAsyncResult
        Dim i As Int64
        Dim Sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim TimeGetTrasferimenti As New Stopwatch
        Dim TempoStr As String = ""

        ' DoEvents lets the user trigger another load while this one is still running; this flag
        ' turns such a call away instead of letting it share the grid, the readers and the
        ' _internal fields.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = True Then
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Set before the first DoEvents and cleared at the end of the method, on both the success
        ' path and the failed-connection path.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = True

        Icone_internal = New Icone

        MenuStripTrasferimentiHardwarePerPostazioneFiltra.Visible = True
        MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Visible = False

        ' The grid is emptied and its header rebuilt before any query, so a failed or cancelled
        ' load leaves an empty grid with headers.
        GrigliaDatiVB.Rows.Clear()
        AggiungiTestataTabellaTrasferimentiHardwarePerPostazione()

        'apre una connessione al DataBase
        'determina la stringa di connessione
        Conn = New SqlClient.SqlConnection(Sp.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        ' A second connection is needed because the main reader stays open on Conn for the whole
        ' row loop, and a SqlConnection normally allows only one open reader at a time.
        Conn1 = New SqlClient.SqlConnection(Sp.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        'apre la connessione

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' A failure here only stores the message; the first lookup then throws from
        ' BeginExecuteReader on the closed connection, and the Catch around the row loop reports
        ' it.
        Try
            Conn1.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
        End Try

        ' If the main connection failed to open, nothing is loaded, the second connection is
        ' closed and the busy flag is reset at the end.
        If SwErrore = False Then
            'Elaborazione accesso al DataBase
            'apre una connessione dati in lettura
            Cmd = New SqlClient.SqlCommand(StringaQuerySQL_internal, Conn)
            ' Zero means no command timeout, so this wait ends only when the query completes or
            ' the form asks to close.
            Cmd.CommandTimeout = 0
            ar = Cmd.BeginExecuteReader()

            'ID 5349
            Application.DoEvents()

            Text = My.Resources.Elenco_di_trasferimenti_di_oggetti_per_postazione_di_lavoro & " - " & My.Resources.Caricamento_in_corso
            TimeGetTrasferimenti.Start()

            'attende la fine asincrona in attesa di dati, in modo tale da non bloccare il thread principale
            'mentre legge dal db (e quindi da attese indefinite nel caso di problemi di rete o col db)
            Do While ar.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                ' Title refresh and message pumping happen only when the poll lands exactly on a
                ' multiple of 500 ms, e.g. at 1500 ms; between such ticks the loop just re-checks
                ' IsCompleted.
                If TimeGetTrasferimenti.ElapsedMilliseconds Mod 500 = 0 Then
                    ' Builds mm:ss from the Elapsed components; e.g. 75 seconds gives Minutes 1
                    ' and Seconds 15, so "01:15". Hours are not shown, so minutes restart from 00
                    ' after an hour.
                    TempoStr = Strings.Right("00" & CStr(TimeGetTrasferimenti.Elapsed.Minutes), 2)
                    TempoStr &= ":" & Strings.Right("00" & CStr(TimeGetTrasferimenti.Elapsed.Seconds), 2)

                    'ID 5349
                    Text = My.Resources.Elenco_di_trasferimenti_di_oggetti_per_postazione_di_lavoro & " - " & My.Resources.Caricamento_in_corso & " (" & TempoStr & ")"
                    Application.DoEvents()
                End If
            Loop

            ' On a close request the reader is never ended, and the method goes straight to
            ' closing the connections.
            If SwRichiestaChiusuraForm_internal = False Then
                'esegue la query
                Try
                    ' EndExecuteReader is where errors raised by the query itself surface.
                    Dtr = Cmd.EndExecuteReader(ar)
                Catch ex As Exception
                    SwErroreDtr = True
                    StringaErrore = ex.Message
                End Try

                ' When ending the query failed, its message is not shown and the grid keeps only
                ' its header.
                If SwErroreDtr = False Then
                    With Dtr
                        If .HasRows = True Then
                            i = 0
                            ProgressBarCaricamentoDati_internal.Visible = True
                            ProgressBarCaricamentoDati_internal.Value = i
                            'riaggiorna Stato in quanto durante il ciclo il valore di Stato può variare e
                            'in questo punto esce dal ciclo quando effettua il Close del Reader
                            SwErroreDtr1 = False

                            Try
                                Do While .Read() = True And SwErroreDtr1 = False And SwRichiestaChiusuraForm_internal = False
                                    ' Pumps messages every 30 rows (i = 0, 30, 60, ...) so the
                                    ' form stays responsive without paying for DoEvents on every
                                    ' row.
                                    If i Mod 30 = 0 Then Application.DoEvents()
                                    If SwRichiestaChiusuraForm_internal = False Then
                                        ' Maximum is reset from the saved value on each row before
                                        ' Value is updated further down.
                                        ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                        ProgressBarCaricamentoDati_internal.Visible = True
                                    End If

                                    ' Columns are read by position, so the main query must return
                                    ' organisation, hardware, date, source workstation,
                                    ' destination workstation, reason and login in this order. A
                                    ' null in any column but 6 throws and ends the loop through
                                    ' the outer Catch.
                                    SIDOrganizzazione_internal = .GetGuid(0)
                                    SIDHardware_internal = .GetGuid(1)
                                    DataModifica_internal = .GetDateTime(2)
                                    SIDPostazioneDa_internal = .GetGuid(3)
                                    SIDPostazioneA_internal = .GetGuid(4)
                                    CausaleTrasferimento_internal = Trim(.GetString(5))
                                    Try
                                        LoginOperatoreModifica_internal = Trim(.GetString(6))
                                    Catch ex As Exception
                                        ' A null or unreadable login falls back to this
                                        ' placeholder instead of stopping the load.
                                        LoginOperatoreModifica_internal = "---\---"
                                    End Try

                                    ' The same location query is run twice per row, first for the
                                    ' source workstation and then, further down, for the
                                    ' destination.
                                    StringaQuery = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                                    StringaQuery &= " from Postazioni"
                                    StringaQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                    StringaQuery &= "   and SIDPostazione = @SIDPostazione"
                                    Cmd1 = New SqlClient.SqlCommand(StringaQuery, Conn1)
                                    Cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                                    Cmd1.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneDa_internal)
                                    Cmd1.CommandTimeout = 0
                                    ar = Cmd1.BeginExecuteReader()

                                    ' Unlike the main wait, this loop pumps messages on every
                                    ' pass.
                                    Do While ar.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                        Application.DoEvents()
                                    Loop

                                    If SwRichiestaChiusuraForm_internal = False Then
                                        'esegue la query
                                        Try
                                            Dtr1 = Cmd1.EndExecuteReader(ar)
                                        Catch ex As Exception
                                            SwErroreDtr1 = True
                                            StringaErrore = ex.Message
                                        End Try

                                        If SwErroreDtr1 = False Then
                                            With Dtr1
                                                ' A workstation missing from Postazioni gets
                                                ' GUID_NULLO for all five location fields, so the
                                                ' row is still added.
                                                If .HasRows = True Then
                                                    .Read()
                                                    SIDAreaDa_internal = .GetGuid(0)
                                                    SIDSitoDa_internal = .GetGuid(1)
                                                    SIDBuildingDa_internal = .GetGuid(2)
                                                    SIDPianoDa_internal = .GetGuid(3)
                                                    SIDRoomDa_internal = .GetGuid(4)
                                                Else
                                                    SIDAreaDa_internal = ModuloInizio.GUID_NULLO
                                                    SIDSitoDa_internal = ModuloInizio.GUID_NULLO
                                                    SIDBuildingDa_internal = ModuloInizio.GUID_NULLO
                                                    SIDPianoDa_internal = ModuloInizio.GUID_NULLO
                                                    SIDRoomDa_internal = ModuloInizio.GUID_NULLO
                                                End If
                                                ' The reader must be closed before Conn1 can run the
                                                ' destination lookup.
                                                .Close()
                                            End With

                                            StringaQuery = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                                            StringaQuery &= " from Postazioni"
                                            StringaQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                            StringaQuery &= "   and SIDPostazione = @SIDPostazione"
                                            Cmd1 = New SqlClient.SqlCommand(StringaQuery, Conn1)
                                            Cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                                            Cmd1.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneA_internal)
                                            ' No CommandTimeout is set on this command, so the
                                            ' SqlCommand default applies to the destination
                                            ' lookup.
                                            ar = Cmd1.BeginExecuteReader()

                                            Do While ar.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                                Application.DoEvents()
                                            Loop

                                            'esegue la query
                                            If SwRichiestaChiusuraForm_internal = False Then
                                                Try
                                                    Dtr1 = Cmd1.EndExecuteReader(ar)
                                                Catch ex As Exception
                                                    SwErroreDtr1 = True
                                                    StringaErrore = ex.Message
                                                End Try
                                            End If

                                            ' A row is added only when both lookups succeeded and
                                            ' no close was requested.
                                            If SwErroreDtr1 = False And SwRichiestaChiusuraForm_internal = False Then
                                                With Dtr1
                                                    If .HasRows = True Then
                                                        .Read()
                                                        SIDAreaA_internal = .GetGuid(0)
                                                        SIDSitoA_internal = .GetGuid(1)
                                                        SIDBuildingA_internal = .GetGuid(2)
                                                        SIDPianoA_internal = .GetGuid(3)
                                                        SIDRoomA_internal = .GetGuid(4)
                                                    Else
                                                        SIDAreaA_internal = ModuloInizio.GUID_NULLO
                                                        SIDSitoA_internal = ModuloInizio.GUID_NULLO
                                                        SIDBuildingA_internal = ModuloInizio.GUID_NULLO
                                                        SIDPianoA_internal = ModuloInizio.GUID_NULLO
                                                        SIDRoomA_internal = ModuloInizio.GUID_NULLO
                                                    End If
                                                    .Close()
                                                End With
                                                ' AggiungiRigaTabellaTrasferimenti reads the
                                                ' _internal fields set above, so they must all hold
                                                ' the current row's values at this point.
                                                AggiungiRigaTabellaTrasferimenti()
                                                ' i counts rows added to the grid and becomes the
                                                ' count shown in the final title.
                                                i += 1
                                                If SwRichiestaChiusuraForm_internal = False Then
                                                    'potrebbe generare eccezioni
                                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                        ProgressBarCaricamentoDati_internal.Value = i

                                                        TempoStr = Strings.Right("00" & CStr(TimeGetTrasferimenti.Elapsed.Minutes), 2)
                                                        TempoStr &= ":" & Strings.Right("00" & CStr(TimeGetTrasferimenti.Elapsed.Seconds), 2)
                                                        Text = My.Resources.Elenco_di_trasferimenti_di_oggetti_per_postazione_di_lavoro & " - " & My.Resources.Caricamento_in_corso & " (" & TempoStr & ")"
                                                    End If
                                                End If
                                            ElseIf SwErroreDtr1 = True Then
                                                ' SwErroreDtr1 is now True, so the outer loop ends
                                                ' at its next test; rows already added stay in the
                                                ' grid.
                                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                        Else
                                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        End If
                                    End If
                                Loop
                            Catch ex As Exception
                                ' Any exception inside the row loop ends loading here; rows added
                                ' before it remain in the grid.
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                        End If
                        .Close()
                    End With
                End If
            End If

            ' Both connections are closed whether loading finished, failed or was cancelled.
            Conn.Close()
            Conn1.Close()

            If SwRichiestaChiusuraForm_internal = False Then
                GrigliaDatiVB.AutoResizeColumns()
                ' The final title is TitoloFinestra_internal followed by the row count and the
                ' lowercased Elementi resource, e.g. 42 rows put "42" before that word.
                Text = TitoloFinestra_internal & " (" & CStr(i) & " " & My.Resources.Elementi.ToLower & ")"
                ProgressBarCaricamentoDati_internal.Visible = False
            End If

            'ID 5256
            TimeGetTrasferimenti.Stop()

        Else
            ' The main connection never opened, so only the second one needs closing.
            Conn1.Close()
        End If

        ' Cleared last so a new load can start.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False

    End Sub

End Class

' Fills the workstation grid from SQL Server while keeping the form responsive. It builds a count
' query and a main query from the SQL fragment fields, runs each asynchronously on a connection
' opened for this call, and pumps the message loop while waiting. The count sets the progress
' bar's range. Each result row is then mapped into an OggettoPostazione351 by walking the table's
' visible columns in display order with a shared reader column index, and passed to
' AggiungiOModificaRigaTabellaPostazioni. A busy flag blocks overlapping loads, and the
' close-request flag stops the main query's wait loop and the row loop.
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoPostazioniEreditato351
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' Runs entirely on the UI thread: the asynchronous ADO.NET calls are polled with
    ''' Application.DoEvents instead of callbacks, so grid, progress bar and title can be touched
    ''' directly, but any event handler (including a close request) may run in the middle of this
    ''' method.
    ''' </summary>
    Public Overrides Sub CaricaTabellaPostazioniAsincrona()

        'Attenzione: in quanto multithread questo metodo necessita di un oggetto connection OGNI THREAD, altrimenti
        'il provider va in errore!
        Dim CN As SqlClient.SqlConnection
        Dim CMD As SqlClient.SqlCommand
        ' The same reader variable holds first the single-row count result and then the main
        ' result set; the first reader is closed before the second command runs on the same
        ' connection.
        Dim DR As SqlClient.SqlDataReader

        ' Once set, every later database step is skipped and MessaggioErrore, which holds the
        ' exception text, is shown in the matching Else branch.
        Dim SwErrore As Boolean = False

        Dim MessaggioErrore As String = ""

        Dim AsyncReturn As IAsyncResult
        ' Total from the count query; it becomes the progress bar maximum and stays 0 when the
        ' count returns no row.
        Dim ConteggioTotale As Long = 0

        ' This one variable is filled again for every row and never reset, so a field whose column
        ' is hidden or not read for a row keeps whatever it held from the previous row.
        Dim OGGETTO_POSTAZIONE As OggettoPostazione351

        ' Rows actually added to the grid; it drives the progress bar, the title's final count and
        ' the every-30-rows DoEvents check, and stays 0 when the main query returns nothing.
        Dim ConteggioElementi As Long
        Dim i1 As Integer

        Dim myStopWatch As New Stopwatch


        Dim StringaDiCaricamento As String = ""

        ' Per-row guards for the column groups that share reader fields: the first visible column
        ' of a group reads all of the group's fields and clears its flag, so any other visible
        ' column of the same group reads nothing more for that row.
        Dim SwCaricaDatiComuniOrganizzazione As Boolean = True
        Dim SwCaricaDatiComuniCentroCosto As Boolean = True
        Dim SwCaricaDatiComuniFornitoreSupporto As Boolean = True
        Dim SwCaricaDatiComuniGruppoSupporto As Boolean = True

        ' Position of the next field to read in the current row; fields 0 to 2 are always read,
        ' and each matched visible column then advances it, so the result set's field order must
        ' follow the visible columns' display order.
        Dim indice_colonna_lettore_datareader As Integer = 0

        ' Guard against reentrancy: because DoEvents runs inside the wait loops, a second load
        ' request could otherwise arrive while this one is still running.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = True Then

            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' Returns without touching the flag, since it belongs to the load already in progress.
            Return

        End If

        ' Set before any work and cleared only at the very end, so every path below, including
        ' errors, must fall through to the final reset.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = True

        ' Clears previous results so rows from an earlier load are not mixed with the new ones.
        GrigliaDatiVB.Rows.Clear()

        'Carica stringhe SQL anteprima stampa
        Call CaricaStringheSQLTabellaPostazioni()

        ' Builds the grid's column headers before any row is added, so each row added below has
        ' columns to fill.
        Call AggiungiTestataTabellaPostazioni()

        'crea la query per il calcolo del numero di righe della query
        StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal

        ' The count query reuses the same FROM, JOIN and WHERE fragments as the main query, so its
        ' total matches the rows returned; both fields are extended in place, so they must hold
        ' only their leading clause when this runs or the query text would be duplicated.
        StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal

        'apre la connessione al db
        CN = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        ' An open failure is recorded instead of shown, and the whole query section is skipped in
        ' favour of the message at the end.
        Try
            CN.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        '***** se la connessione è aperta ora lancia la query di CONTEGGIO e usa il risultato per impostare i LIMITI DELLA BARRA DI AVANZAMENTO

        If SwErrore = False Then

            CMD = New SqlClient.SqlCommand(StringaCountSQL_internal, CN)
            ' A timeout of 0 makes ADO.NET wait without limit, so a slow count never aborts on its
            ' own.
            CMD.CommandTimeout = 0

            AsyncReturn = CMD.BeginExecuteReader()

            Application.DoEvents()

            ' Busy-waits for the count while letting the form repaint; unlike the main query's
            ' loop, this one does not look at the close-request flag.
            While (AsyncReturn.IsCompleted = False)
                Application.DoEvents()
            End While

            Try
                ' EndExecuteReader rethrows any server error from the count query, which is
                ' captured here rather than raised.
                DR = CMD.EndExecuteReader(AsyncReturn)
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With DR
                    If DR.HasRows = True Then

                        DR.Read()

                        ' The count's first field is read as a 32-bit integer; with, for example,
                        ' 1250 matching rows the bar runs from 0 to 1250 and the same value is
                        ' saved to restore it later.
                        ConteggioTotale = DR.GetInt32(0)

                        'NUOVA PARAMETRIZZAZIONE DELLA BARRA DI AVANZAMENTO
                        ProgressBarCaricamentoDati_internal.Maximum = CInt(ConteggioTotale)
                        ProgressBarMaximumSalvato_internal = CInt(ConteggioTotale)

                    Else

                        ' No count row means an empty bar range, so the per-row progress update
                        ' below never fires.
                        ConteggioTotale = CLng(0)
                        ProgressBarCaricamentoDati_internal.Maximum = 0
                        ProgressBarMaximumSalvato_internal = 0 '24 04 2012 correzione

                    End If
                End With

                'chiude il DR precedente e lancia la QUERY DEL CATALOGO PER IL CARICAMENTO
                DR.Close()

                CMD = New SqlClient.SqlCommand(StringaQuerySQL_internal, CN)
                ' No timeout for the main query either, so only a close request can end the wait
                ' early.
                CMD.CommandTimeout = 0

                Try
                    AsyncReturn = CMD.BeginExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    ' A failure to start the main query is shown at once and not stored in
                    ' MessaggioErrore, so it is not shown a second time below.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                If SwErrore = False Then

                    Application.DoEvents()

                    ' The title is changed before waiting so the user sees the load state even
                    ' before the first timer refresh.
                    Me.Text = My.Resources.Resources.Elenco_postazioni & " - " & My.Resources.Resources.Caricamento_in_corso

                    'Comincia la misurazione del tempo
                    myStopWatch.Start()

                    'Controlla lo stato della query e mostra il tempo di caricamento
                    While ((AsyncReturn.IsCompleted = False) And (SwRichiestaChiusuraForm_internal = False))

                        ' Refreshes the elapsed time only when the poll happens to land exactly on
                        ' a multiple of 500 ms; e.g. at 61500 ms the title shows "01:01". Minutes
                        ' is the minute component, so after an hour the display restarts from
                        ' "00".
                        If (myStopWatch.ElapsedMilliseconds Mod 500 = 0) Then
                            ' Padding with "00" and keeping the right two characters gives two
                            ' digits: 7 becomes "007", then "07"; 42 becomes "0042", then "42".
                            StringaDiCaricamento = Microsoft.VisualBasic.Right("00" & myStopWatch.Elapsed.Minutes, 2)
                            StringaDiCaricamento = StringaDiCaricamento & ":" & Microsoft.VisualBasic.Right("00" & myStopWatch.Elapsed.Seconds, 2)
                            Me.Text = My.Resources.Resources.Elenco_postazioni & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & StringaDiCaricamento & ")"
                            Application.DoEvents()
                        End If 'con resto pari a 0 per aggiornare il timer ogni mezzo secondo

                    End While

                    ' When the user asked to close, the pending result is never collected and the
                    ' method skips straight to closing the connection.
                    If SwRichiestaChiusuraForm_internal = False Then

                        Try
                            DR = CMD.EndExecuteReader(AsyncReturn)
                        Catch ex As Exception
                            SwErrore = True
                            MessaggioErrore = ex.Message
                        End Try

                        If SwErrore = False Then

                            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                            With DR

                                ' With no rows the progress bar stays hidden and only the reader
                                ' is closed.
                                If DR.HasRows = True Then

                                    'ATTENZIONE: FARE ATTENZIONE AL DISPOSE E ALLE MODIFICHE DELLA VARIABILE POSTAZIONE !!!!!

                                    ConteggioElementi = 0

                                    ProgressBarCaricamentoDati_internal.Visible = True
                                    ProgressBarCaricamentoDati_internal.Value = CInt(ConteggioElementi)

                                    Try
                                        ' Both conditions are checked on each row, so a close
                                        ' request stops reading after the current row and keeps
                                        ' the rows already added.
                                        While (.Read = True And SwRichiestaChiusuraForm_internal = False) 'MODIFICA 19 12 2007

                                            ' Reset for each row so every row reads each shared
                                            ' group once.
                                            SwCaricaDatiComuniOrganizzazione = True
                                            SwCaricaDatiComuniCentroCosto = True
                                            SwCaricaDatiComuniFornitoreSupporto = True
                                            SwCaricaDatiComuniGruppoSupporto = True

                                            ' Pumps messages on rows 0, 30, 60 and so on, since
                                            ' the counter is tested before it is incremented; this
                                            ' lets the grid repaint and a close request be noticed
                                            ' during long reads.
                                            If (ConteggioElementi Mod 30 = 0) Then Application.DoEvents()

                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' The maximum is restored from the saved count on
                                                ' every row rather than trusted as last set.
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If

                                            indice_colonna_lettore_datareader = 0

                                            ' The first three fields are read for every row
                                            ' regardless of which columns are visible:
                                            ' organisation id, organisation description and
                                            ' workstation id, at positions 0, 1 and 2.
                                            OGGETTO_POSTAZIONE.SIDOrganizzazione = DR.GetGuid(indice_colonna_lettore_datareader)
                                            indice_colonna_lettore_datareader += 1
                                            OGGETTO_POSTAZIONE.DescrizioneOrganizzazione = DR.GetString(indice_colonna_lettore_datareader).Trim
                                            indice_colonna_lettore_datareader += 1
                                            OGGETTO_POSTAZIONE.SIDPostazione = DR.GetGuid(indice_colonna_lettore_datareader)

                                            ' Columns are visited in display order, which is the
                                            ' order the following reader fields are consumed in.
                                            For i1 = TabellaPostazioni_internal.PRIMA_COLONNA() To TabellaPostazioni_internal.ULTIMA_COLONNA

                                                ' Empty display slots are skipped and consume no
                                                ' reader field.
                                                If TabellaPostazioni_internal.ColonnaPerOrdine(i1) Is Nothing = False Then

                                                    ' Hidden columns consume no reader field either, so
                                                    ' the result set holds fields only for visible
                                                    ' columns.
                                                    If TabellaPostazioni_internal.ColonnaPerOrdine(i1).SwMostraColonna = True Then

                                                        ' Example: with only DESCRIZIONE_POSTAZIONE then
                                                        ' TELEFONO visible, the description is field 3, the
                                                        ' type id field 4 and the phone field 5.
                                                        Select Case (TabellaPostazioni_internal.ColonnaPerOrdine(i1).IndiceColonna)

                                                            ' These six descriptive columns consume no field
                                                            ' here; their row carries no extra reader data.
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM

                                                            ' Either column consumes two fields, description
                                                            ' then type id, and there is no group guard, so each
                                                            ' visible occurrence of either one advances the
                                                            ' index by two.
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE, IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.DescrizionePostazione = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SIDTipoPostazione = DR.GetGuid(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaPostazioni.DATA_MODIFICA

                                                                ' Modification date and login share two fields; with
                                                                ' both columns visible, only the first one met reads
                                                                ' them.
                                                                If SwCaricaDatiComuniOrganizzazione = True Then

                                                                    SwCaricaDatiComuniOrganizzazione = False

                                                                    indice_colonna_lettore_datareader += 1
                                                                    Try
                                                                        ' GetDateTime throws on a database NULL, so a
                                                                        ' missing date falls back to DATA_DUMMY.
                                                                        OGGETTO_POSTAZIONE.DataModifica = DR.GetDateTime(indice_colonna_lettore_datareader)
                                                                    Catch ex As Exception
                                                                        OGGETTO_POSTAZIONE.DataModifica = DATA_DUMMY
                                                                    End Try

                                                                    indice_colonna_lettore_datareader += 1
                                                                    Try
                                                                        OGGETTO_POSTAZIONE.LoginOperatoreModifica = DR.GetString(indice_colonna_lettore_datareader).Trim
                                                                    Catch ex As Exception
                                                                        ' A NULL login next to a real date shows a
                                                                        ' placeholder, while a row with neither shows an
                                                                        ' empty login.
                                                                        If OGGETTO_POSTAZIONE.DataModifica <> DATA_DUMMY Then
                                                                            OGGETTO_POSTAZIONE.LoginOperatoreModifica = "---\---"
                                                                        Else
                                                                            OGGETTO_POSTAZIONE.LoginOperatoreModifica = ""
                                                                        End If
                                                                    End Try

                                                                End If


                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.Telefono = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.EMAIL

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.EMail = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO

                                                                indice_colonna_lettore_datareader += 1
                                                                ' A NULL domain user becomes an empty string instead
                                                                ' of ending the row loop.
                                                                Try
                                                                    OGGETTO_POSTAZIONE.UtenteDominioAssociato = DR.GetString(indice_colonna_lettore_datareader).Trim
                                                                Catch ex As Exception
                                                                    OGGETTO_POSTAZIONE.UtenteDominioAssociato = ""
                                                                End Try

                                                            Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.NotePostazione = DR.GetString(indice_colonna_lettore_datareader).Trim()

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_2

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.Telefono2 = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.TelefonoAbitazione = DR.GetString(indice_colonna_lettore_datareader).Trim
                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.TelefonoAbitazione2 = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.TelefonoMobile = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.TelefonoFax = DR.GetString(indice_colonna_lettore_datareader).Trim


                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

                                                                ' Cost centre, sub centre and sub-sub centre ids
                                                                ' always arrive as three consecutive fields, read
                                                                ' once however many of the three columns are
                                                                ' visible.
                                                                If SwCaricaDatiComuniCentroCosto = True Then

                                                                    SwCaricaDatiComuniCentroCosto = False

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDCentroCosto = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDCentroSubCosto = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDCentroSubSubCosto = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                End If

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SIDFlag1Postazione = DR.GetGuid(indice_colonna_lettore_datareader)


                                                            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.NoteFlag1Postazione = DR.GetString(indice_colonna_lettore_datareader).Trim()

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SIDFlag2Postazione = DR.GetGuid(indice_colonna_lettore_datareader)


                                                            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.NoteFlag2Postazione = DR.GetString(indice_colonna_lettore_datareader).Trim()

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SIDFlag3Postazione = DR.GetGuid(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.NoteFlag3Postazione = DR.GetString(indice_colonna_lettore_datareader).Trim()

                                                            Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.AttivaAssistenza = DR.GetBoolean(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA

                                                                ' Supplier, contract, priority and coverage ids come
                                                                ' as four consecutive fields, read once per row
                                                                ' under the same guard scheme.
                                                                If SwCaricaDatiComuniFornitoreSupporto = True Then

                                                                    SwCaricaDatiComuniFornitoreSupporto = False

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDFornitoreSupporto = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDContratto = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDPriorità = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDCopertura = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                End If

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO

                                                                ' The three support group ids are read together once
                                                                ' per row, for whichever of the three columns is met
                                                                ' first.
                                                                If SwCaricaDatiComuniGruppoSupporto = True Then

                                                                    SwCaricaDatiComuniGruppoSupporto = False

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDTipoGruppoSupporto1 = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDTipoGruppoSupporto2 = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                    indice_colonna_lettore_datareader += 1
                                                                    OGGETTO_POSTAZIONE.SIDGruppoSupporto = DR.GetGuid(indice_colonna_lettore_datareader)

                                                                End If

                                                            Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.AttivaAggiornamentoAutomatico = DR.GetBoolean(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO

                                                                indice_colonna_lettore_datareader += 1
                                                                ' Unlike the modification date, this date has no
                                                                ' NULL fallback, so a NULL here throws and ends the
                                                                ' row loop through the outer Catch.
                                                                OGGETTO_POSTAZIONE.DataUltimoAggiornamentoAutomatico = DR.GetDateTime(indice_colonna_lettore_datareader)


                                                            Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.Dipartimento = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SIDPostazioneManager = DR.GetGuid(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.MatricolaAziendale = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.SWPUBLIC

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SwPublic = DR.GetBoolean(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.PREFISSO

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.Prefisso = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.RUOLO

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.Ruolo = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                            Case IndiceColonnaTabellaPostazioni.DATA_SCADENZA_ELEMENTO

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.DataScadenzaElemento = DR.GetDateTime(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.SW_POSTAZIONE_PREDEFINITA

                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SwPostazionePredefinita = DR.GetBoolean(indice_colonna_lettore_datareader)

                                                            Case IndiceColonnaTabellaPostazioni.SIP
                                                                indice_colonna_lettore_datareader += 1
                                                                OGGETTO_POSTAZIONE.SIP = DR.GetString(indice_colonna_lettore_datareader).Trim

                                                        End Select

                                                    End If

                                                End If

                                            Next

                                            ' The filled object is passed with -1 as the first
                                            ' argument; the row count shown later comes from
                                            ' ConteggioElementi, not from the grid.
                                            Call AggiungiOModificaRigaTabellaPostazioni(-1, OGGETTO_POSTAZIONE)

                                            ConteggioElementi += 1

                                            ' WinForms rejects a progress value above Maximum, so
                                            ' if more rows arrive than were counted the bar simply
                                            ' stops at its maximum while loading continues.
                                            If SwRichiestaChiusuraForm_internal = False AndAlso ConteggioElementi <= ProgressBarCaricamentoDati_internal.Maximum Then

                                                ProgressBarCaricamentoDati_internal.Value = CInt(ConteggioElementi)
                                                StringaDiCaricamento = Microsoft.VisualBasic.Right("00" & myStopWatch.Elapsed.Minutes, 2)
                                                StringaDiCaricamento = StringaDiCaricamento & ":" & Microsoft.VisualBasic.Right("00" & myStopWatch.Elapsed.Seconds, 2)
                                                Me.Text = My.Resources.Resources.Elenco_postazioni & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & StringaDiCaricamento & ")"

                                            End If

                                        End While

                                    Catch ex As Exception
                                        ' Any read or conversion error ends the loop for all
                                        ' remaining rows; rows already added stay in the grid.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    End Try


                                End If

                                Try
                                    ' Closing errors are ignored so the cursor and the final title
                                    ' update still run.
                                    .Close()
                                Catch ex As Exception
                                End Try

                            End With

                            ' Restored only on this path; the wait cursor is set only after the
                            ' main reader opens.
                            Me.Cursor = System.Windows.Forms.Cursors.Default

                        Else

                            ' Shows a server error from the main query.
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                        End If

                    End If

                End If

            Else

                ' Shows a failure of the count query.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End If

            ' Reached by every path that opened the connection, including a close request.
            CN.Close()

            ' When the form is closing, its grid, title and progress bar are left alone.
            If SwRichiestaChiusuraForm_internal = False Then

                GrigliaDatiVB.AutoResizeColumns()

                ' The title ends with the number of rows added; e.g. 1250 rows gives the window
                ' title followed by "(1250 ...)" with the lower-cased items label.
                Me.Text = TitoloFinestra_internal & " (" & CStr(ConteggioElementi) & " " & My.Resources.Resources.Elementi.ToLower & ")"
                ProgressBarCaricamentoDati_internal.Visible = False

            End If


            myStopWatch.Stop()

            'visualizza l'oggetto se l'apposito FLAG è attivo e l'elenco è costituito da un solo oggetto
            If SwMostraSchedaAutomatica_internal = True Then

                ' Opening the detail requires exactly one grid row; zero or several rows close the
                ' form and show that the workstation does not exist.
                If GrigliaDatiVB.Rows.Count = 1 Then

                    Application.DoEvents()

                    Dim wPuntatoreOggettoPostazione As StoredProcedures.PuntatoreOggettoPostazione

                    ' Reads the selected row's Tag, so it relies on the single row being selected
                    ' and on its Tag holding a PuntatoreOggettoPostazione.
                    wPuntatoreOggettoPostazione = GrigliaDatiVB.SelectedRows(0).Tag

                    MostraOggettoPostazione(wPuntatoreOggettoPostazione)

                Else

                    ' The message below is shown after the form has been closed.
                    Me.Close()

                    MsgBox(My.Resources.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)

                End If

                ' Cleared so the automatic detail display happens only for this load and not for
                ' later reloads.
                SwMostraSchedaAutomatica_internal = False

            End If

        Else

            ' Connection failure: nothing was queried and the grid stays empty.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End If


        ' Ends the busy state so a new load is accepted; every path after the guard at the top
        ' reaches this line.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False

    End Sub

End Class

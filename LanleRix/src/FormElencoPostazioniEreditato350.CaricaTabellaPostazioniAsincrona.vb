' Fills the station grid from SQL Server in two asynchronous round trips on one connection: a
' count query sizes the progress bar, then the main query streams rows whose fields are read in
' the order of the currently visible grid columns. While each command runs, the UI thread polls
' the IAsyncResult and pumps messages with Application.DoEvents, so the form stays responsive and
' can request closing through SwRichiestaChiusuraForm_internal, which the later steps check. A
' busy flag refuses a second load started during those pumps. The saved progress maximum field
' carries the count between the two phases, and an optional automatic mode opens the single
' resulting record once loading ends.
Imports LanleRix.Struttura.Grafica
Imports System.Text
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Registry.ModuloRegistry
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.Forms.Forms
Imports LanleRix.DBM.DBMDati
Imports LanleRix.Postazioni.FormOggettoPostazione
Imports LanleRix.ConfigurazioneConnettore.ModuloConfigurazioneConnettore

Partial Public Class FormElencoPostazioniEreditato350
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' Errors from opening the connection, running either command and reading rows are caught here
    ''' and reported in a critical message box rather than raised to the caller.
    ''' </summary>
    Public Overrides Sub CaricaTabellaPostazioniAsincrona()

        Dim sConnession350 As SqlClient.SqlConnection

        Dim sCmd350 As SqlClient.SqlCommand
        Dim sReader350 As SqlClient.SqlDataReader
        Dim SwErrore350 As Boolean = False
        Dim MessaggioErrore350 As String = ""
        Dim IAsyn350 As IAsyncResult

        ' Filled from GetInt32 below, so the CInt conversions into the progress bar can never
        ' overflow.
        Dim NumeroPostazioni350 As Long = 0
        Dim OggettoPostazione350 As OggettoPostazione350
        Dim ContatorePostazioni350 As Long

        Dim i, ContatoreRiga350 As Integer
        ' These four flags make each multi-column group in the result be consumed once per row;
        ' they are set back to True at the start of every row.
        Dim SWCaricaValore350, SwCaricaGruppoSupporto350, SwCaricaCentroCosto350, SwCaricaFornitoreSupporto350 As Boolean
        Dim TimerTrascorso350 As New Stopwatch
        Dim TestoTimerTrascorso350 As String = ""

        SWCaricaValore350 = True
        SwCaricaCentroCosto350 = True
        SwCaricaFornitoreSupporto350 = True
        SwCaricaGruppoSupporto350 = True
        ContatoreRiga350 = 0

        ' DoEvents below lets the user start another load while this one waits, so this flag turns
        ' a reentrant call into the warning in the final Else branch.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True


            ' The grid is cleared before the header is rebuilt, so rows of a previous load never
            ' mix with the new ones.
            GrigliaDatiVB.Rows.Clear()
            CaricaStringheSQLTabellaPostazioni()
            AggiungiTestataTabellaPostazioni()

            ' Both strings are extended by appending the FROM, JOIN and WHERE parts to whatever
            ' CaricaStringheSQLTabellaPostazioni left in them; the count statement gets no ORDER
            ' BY because it returns a single number, while the main query adds the ordering.
            StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
            StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal

            ' A failure to open only sets the error flag and message, which the outermost Else
            ' shows.
            sConnession350 = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                sConnession350.Open()
            Catch ex350 As Exception
                SwErrore350 = True

                MessaggioErrore350 = ex350.Message
            End Try

            If Not SwErrore350 Then

                ' CommandTimeout 0 means ADO.NET waits without limit, so the loop below spins
                ' until the server answers, however long the count takes.
                sCmd350 = New SqlClient.SqlCommand(StringaCountSQL_internal, sConnession350)

                sCmd350.CommandTimeout = 0
                IAsyn350 = sCmd350.BeginExecuteReader()
                Application.DoEvents()
                ' This wait does not check the close-request flag, unlike the wait for the main
                ' query, so a close request is honored only after the count returns.
                While Not IAsyn350.IsCompleted
                    Application.DoEvents()

                End While

                Try
                    ' Server-side errors of the count surface here, at EndExecuteReader, rather
                    ' than at BeginExecuteReader.
                    sReader350 = sCmd350.EndExecuteReader(IAsyn350)
                Catch ex350 As Exception
                    SwErrore350 = True

                    MessaggioErrore350 = ex350.Message
                End Try

                If Not SwErrore350 Then
                    With sReader350
                        If .HasRows Then
                            .Read()

                            ' The count is read from column 0 as Int32, and both the bar and its
                            ' saved copy receive it; for example 250 rows gives Maximum 250.
                            NumeroPostazioni350 = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroPostazioni350)
                            ProgressBarMaximumSalvato_internal = CInt(NumeroPostazioni350)
                        Else
                            ' A count query with no row yields Maximum 0, which later keeps the
                            ' per-row progress update from running, since any row counter of 1 or
                            ' more exceeds it.
                            NumeroPostazioni350 = 0
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                            ProgressBarMaximumSalvato_internal = 0
                        End If

                        ' The reader must be closed before the second command runs on the same
                        ' connection, since a SqlConnection without multiple active result sets
                        ' allows only one open reader.
                        .Close()

                    End With

                    ' Reuses the connection opened above; the main query carries the ORDER BY, so
                    ' grid rows appear in that order.
                    sCmd350 = New SqlClient.SqlCommand(StringaQuerySQL_internal, sConnession350)

                    sCmd350.CommandTimeout = 0
                    Try
                        IAsyn350 = sCmd350.BeginExecuteReader()
                    Catch ex350 As Exception
                        SwErrore350 = True
                        MessaggioErrore350 = ex350.Message
                    End Try

                    If Not SwErrore350 Then
                        Application.DoEvents()

                        ' The title is set once before waiting so the loading state is visible
                        ' before the first timer refresh.
                        Me.Text = My.Resources.Resources.Elenco_postazioni & " - " & My.Resources.Resources.Caricamento_in_corso

                        TimerTrascorso350.Start()

                        While Not IAsyn350.IsCompleted And Not SwRichiestaChiusuraForm_internal
                            ' The title is refreshed, and messages pumped, only when a polled
                            ' elapsed time is an exact multiple of 500 ms; a sample at 1500 ms
                            ' updates, one at 1501 ms does not, so refreshes depend on the loop
                            ' hitting those exact values.
                            If (TimerTrascorso350.ElapsedMilliseconds Mod 500) = 0 Then
                                ' Minutes and seconds are the TimeSpan components padded by
                                ' keeping the right two characters of "00" plus the number: 3 min
                                ' 7 s gives "003" and "007", so "03:07"; Minutes wraps at 60, so
                                ' 65 minutes shows "05".
                                TestoTimerTrascorso350 = Microsoft.VisualBasic.Right("00" & CInt(TimerTrascorso350.Elapsed.Minutes), 2)
                                TestoTimerTrascorso350 = TestoTimerTrascorso350 & ":" & Microsoft.VisualBasic.Right("00" & CInt(TimerTrascorso350.Elapsed.Seconds), 2)

                                Me.Text = My.Resources.Resources.Elenco_postazioni & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TestoTimerTrascorso350 & ")"
                                Application.DoEvents()
                            End If

                        End While
                        ' When a close was requested, EndExecuteReader is skipped and no row is
                        ' read; the connection is still closed further down.
                        If Not SwRichiestaChiusuraForm_internal Then
                            Try
                                sReader350 = sCmd350.EndExecuteReader(IAsyn350)
                            Catch ex350 As Exception
                                SwErrore350 = True
                                MessaggioErrore350 = ex350.Message
                            End Try

                            If Not SwErrore350 Then
                                Me.Cursor = Cursors.WaitCursor
                                With sReader350
                                    If .HasRows Then
                                        ' This counter both drives the progress bar value and
                                        ' becomes the item count in the final title.
                                        ContatorePostazioni350 = 0
                                        ProgressBarCaricamentoDati_internal.Visible = True
                                        ProgressBarCaricamentoDati_internal.Value = CInt(ContatorePostazioni350)

                                        Try
                                            While .Read() And Not SwRichiestaChiusuraForm_internal
                                                ' Resetting the group flags per row makes each group
                                                ' read exactly once per row, whatever order and
                                                ' however many of its columns are visible.
                                                SWCaricaValore350 = True
                                                SwCaricaCentroCosto350 = True
                                                SwCaricaFornitoreSupporto350 = True
                                                SwCaricaGruppoSupporto350 = True

                                                ' Tested before the counter increments, so messages
                                                ' are pumped on the first row and then every 30 rows
                                                ' (counter 0, 30, 60 and so on).
                                                If (ContatorePostazioni350 Mod 30 = 0) Then
                                                    Application.DoEvents()
                                                End If

                                                If Not SwRichiestaChiusuraForm_internal Then
                                                    ' The count-derived maximum is put back on every row
                                                    ' from the saved field, so any change to the bar's
                                                    ' Maximum between rows is undone before Value is
                                                    ' set.
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If

                                                ' Ordinal cursor for the reader: the first three
                                                ' result columns are fixed (organization id at 0,
                                                ' organization description at 1, station id at 2),
                                                ' and every later field follows in visible-column
                                                ' order, each case moving the cursor forward before
                                                ' reading.
                                                ContatoreRiga350 = 0

                                                OggettoPostazione350.SIDOrganizzazione = .GetGuid(ContatoreRiga350)

                                                ContatoreRiga350 += 1
                                                OggettoPostazione350.DescrizioneOrganizzazione = .GetString(ContatoreRiga350).Trim

                                                ContatoreRiga350 += 1
                                                OggettoPostazione350.SIDPostazione = .GetGuid(ContatoreRiga350)


                                                ' The SELECT list must match this walk exactly: for
                                                ' each visible column in display order, the columns
                                                ' its case consumes. With only TELEFONO then EMAIL
                                                ' visible, Telefono is read at ordinal 3 and EMail
                                                ' at 4; swapping their display order without
                                                ' changing the query would swap the values.
                                                For i = TabellaPostazioni_internal.PRIMA_COLONNA To TabellaPostazioni_internal.ULTIMA_COLONNA
                                                    If TabellaPostazioni_internal.ColonnaPerOrdine(i) IsNot Nothing AndAlso TabellaPostazioni_internal.ColonnaPerOrdine(i).SwMostraColonna Then
                                                        Select Case TabellaPostazioni_internal.ColonnaPerOrdine(i).IndiceColonna

                                                            ' These location description cases have empty
                                                            ' bodies, so they consume no ordinal and leave the
                                                            ' cursor where it was.
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM
                                                                ' NON C'E VALORE DI DB PER LE COLONNE APPENA NOMINATE

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE, IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
                                                                ' Each of these two columns, when visible, consumes
                                                                ' two ordinals (description, then type id) with no
                                                                ' once-per-row flag, so the query must supply that
                                                                ' pair once for every one of the two that is
                                                                ' visible.
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.DescrizionePostazione = .GetString(ContatoreRiga350).Trim

                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.SIDTipoPostazione = .GetGuid(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaPostazioni.DATA_MODIFICA
                                                                ' Modification date and login arrive as one pair,
                                                                ' read at whichever of the two columns is met first;
                                                                ' the second finds the flag already False and
                                                                ' consumes nothing.
                                                                If (SWCaricaValore350) Then
                                                                    SWCaricaValore350 = False

                                                                    ContatoreRiga350 += 1
                                                                    Try
                                                                        ' An unreadable date, such as a database NULL that
                                                                        ' makes GetDateTime throw, becomes
                                                                        ' ModuloInizio.DATA_DUMMY instead of stopping the
                                                                        ' row.
                                                                        OggettoPostazione350.DataModifica = .GetDateTime(ContatoreRiga350)
                                                                    Catch ex350 As Exception
                                                                        OggettoPostazione350.DataModifica = ModuloInizio.DATA_DUMMY
                                                                    End Try

                                                                    ContatoreRiga350 += 1
                                                                    Try

                                                                        OggettoPostazione350.LoginOperatoreModifica = .GetString(ContatoreRiga350).Trim
                                                                    Catch ex350 As Exception
                                                                        ' A missing login gets the placeholder "---\---"
                                                                        ' when a real modification date was read, and an
                                                                        ' empty string when the date was also replaced by
                                                                        ' the dummy value.
                                                                        If OggettoPostazione350.DataModifica <> ModuloInizio.DATA_DUMMY Then
                                                                            OggettoPostazione350.LoginOperatoreModifica = "---\---"
                                                                        Else
                                                                            OggettoPostazione350.LoginOperatoreModifica = ""
                                                                        End If
                                                                    End Try
                                                                End If

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO
                                                                ContatoreRiga350 += 1
                                                                ' Unlike the domain user below, this and the other
                                                                ' plain GetString reads have no local handler; an
                                                                ' exception here reaches the outer Catch, which
                                                                ' shows the message and ends the whole loop, keeping
                                                                ' the rows already added.
                                                                OggettoPostazione350.Telefono = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.EMAIL
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.EMail = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
                                                                ContatoreRiga350 += 1
                                                                Try
                                                                    ' A failing read of the domain user, for example a
                                                                    ' NULL, leaves an empty string and lets the row
                                                                    ' continue.
                                                                    OggettoPostazione350.UtenteDominioAssociato = .GetString(ContatoreRiga350).Trim
                                                                Catch ex350 As Exception
                                                                    OggettoPostazione350.UtenteDominioAssociato = ""
                                                                End Try

                                                            Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.NotePostazione = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_2
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.Telefono2 = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.TelefonoAbitazione = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.TelefonoAbitazione2 = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.TelefonoMobile = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.TelefonoFax = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                                                                ' The three cost-center ids are consumed as one
                                                                ' block once per row; with the sub and sub-sub
                                                                ' columns both visible, the first one met reads
                                                                ' three consecutive ordinals and the other reads
                                                                ' none.
                                                                If SwCaricaCentroCosto350 Then
                                                                    SwCaricaCentroCosto350 = False

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDCentroCosto = .GetGuid(ContatoreRiga350)

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDCentroSubCosto = .GetGuid(ContatoreRiga350)

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDCentroSubSubCosto = .GetGuid(ContatoreRiga350)

                                                                End If

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
                                                                ContatoreRiga350 += 1
                                                                ' Each flag description and flag note column
                                                                ' consumes one ordinal of its own; for description
                                                                ' columns only the id is stored.
                                                                OggettoPostazione350.SIDFlag1Postazione = .GetGuid(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.NoteFlag1Postazione = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.SIDFlag2Postazione = .GetGuid(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.NoteFlag2Postazione = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.SIDFlag3Postazione = .GetGuid(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.NoteFlag3Postazione = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
                                                                ContatoreRiga350 += 1
                                                                ' Typed getters such as GetBoolean and GetGuid have
                                                                ' no fallback here, so a NULL in these columns ends
                                                                ' the loop through the outer Catch.
                                                                OggettoPostazione350.AttivaAssistenza = .GetBoolean(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA
                                                                ' Supplier, contract, priority and coverage ids are
                                                                ' read as a block of four ordinals once per row,
                                                                ' however many of the four columns are visible.
                                                                If SwCaricaFornitoreSupporto350 Then
                                                                    SwCaricaFornitoreSupporto350 = False

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDFornitoreSupporto = .GetGuid(ContatoreRiga350)

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDContratto = .GetGuid(ContatoreRiga350)

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDPriorità = .GetGuid(ContatoreRiga350)

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDCopertura = .GetGuid(ContatoreRiga350)

                                                                End If

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO
                                                                ' Support group level 1 type, level 2 type and group
                                                                ' ids form a block of three, read at the first
                                                                ' visible column of the three.
                                                                If SwCaricaGruppoSupporto350 Then
                                                                    SwCaricaGruppoSupporto350 = False

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDTipoGruppoSupporto1 = .GetGuid(ContatoreRiga350)

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDTipoGruppoSupporto2 = .GetGuid(ContatoreRiga350)

                                                                    ContatoreRiga350 += 1
                                                                    OggettoPostazione350.SIDGruppoSupporto = .GetGuid(ContatoreRiga350)
                                                                End If


                                                            Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.AttivaAggiornamentoAutomatico = .GetBoolean(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                                                                ContatoreRiga350 += 1
                                                                ' No fallback for NULL dates here, unlike the
                                                                ' modification date above.
                                                                OggettoPostazione350.DataUltimoAggiornamentoAutomatico = .GetDateTime(ContatoreRiga350)


                                                            Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.Dipartimento = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.SIDPostazioneManager = .GetGuid(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.MatricolaAziendale = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.SWPUBLIC
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.SwPublic = .GetBoolean(ContatoreRiga350)

                                                            Case IndiceColonnaTabellaPostazioni.PREFISSO
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.Prefisso = .GetString(ContatoreRiga350).Trim

                                                            Case IndiceColonnaTabellaPostazioni.RUOLO
                                                                ContatoreRiga350 += 1
                                                                OggettoPostazione350.Ruolo = .GetString(ContatoreRiga350).Trim


                                                        End Select
                                                    End If
                                                Next

                                                ' The same variable is reused for every row and only
                                                ' fields of visible columns are assigned, so fields
                                                ' tied to hidden columns keep whatever value they
                                                ' held before this row.
                                                AggiungiOModificaRigaTabellaPostazioni(-1, OggettoPostazione350)

                                                ContatorePostazioni350 += 1

                                                ' Value is set only while the counter stays within
                                                ' the count query's maximum, because ProgressBar
                                                ' throws when Value exceeds Maximum; with a count of
                                                ' 100 and 101 rows returned, the last row leaves the
                                                ' bar at 100.
                                                If Not SwRichiestaChiusuraForm_internal AndAlso ContatorePostazioni350 <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                    ProgressBarCaricamentoDati_internal.Value = CInt(ContatorePostazioni350)

                                                    TestoTimerTrascorso350 = Microsoft.VisualBasic.Right("00" & CInt(TimerTrascorso350.Elapsed.Minutes), 2)
                                                    TestoTimerTrascorso350 = TestoTimerTrascorso350 & ":" & Microsoft.VisualBasic.Right("00" & CInt(TimerTrascorso350.Elapsed.Seconds), 2)

                                                    Me.Text = My.Resources.Resources.Elenco_postazioni & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TestoTimerTrascorso350 & ")"
                                                End If

                                            End While
                                        Catch ex350 As Exception
                                            ' Any exception inside the read loop stops reading all
                                            ' remaining rows after this message; rows already
                                            ' added stay in the grid.
                                            MsgBox(ex350.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                        End Try
                                    End If

                                    Try
                                        ' Errors while closing the reader are swallowed so the
                                        ' connection close and the final title update still run.
                                        .Close()
                                    Catch ex350 As Exception
                                    End Try

                                End With
                                ' Restores the cursor set to WaitCursor before reading began.
                                Me.Cursor = Cursors.Default
                            Else
                                ' Reports a failure of EndExecuteReader for the main query.
                                MsgBox(MessaggioErrore350, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            End If
                        End If ' NOT SwRichiestaChiusuraForm
                    Else
                        ' Reports a failure of BeginExecuteReader for the main query.
                        MsgBox(MessaggioErrore350, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                Else
                    ' Reports a failure of the count query.
                    MsgBox(MessaggioErrore350, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If

                ' Reached on every path inside this branch, including after a close request or an
                ' error message.
                sConnession350.Close()

                ' Skipped when a close was requested, so the form is not resized or retitled while
                ' it is closing.
                If Not SwRichiestaChiusuraForm_internal Then
                    GrigliaDatiVB.AutoResizeColumns()

                    ' The final title shows the number of rows actually added, which can differ
                    ' from the count query's result.
                    Me.Text = TitoloFinestra_internal & " (" & ContatorePostazioni350 & " " & My.Resources.Resources.Elementi.ToLower & ")"

                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                TimerTrascorso350.Stop()

                ' Automatic mode opens the record only if the load produced exactly one row, and
                ' relies on that row being selected, reading its Tag as the pointer to the station
                ' object.
                If SwMostraSchedaAutomatica_internal Then
                    ' CASO IN CUI SONO AVVIATO DA UNA SCHEDA  , SELEZIONO AUTOMATICAMENTE LA RIGA DATI
                    ' CHE ESISTEVA GIA ALL INTERNO DEL GRID
                    If GrigliaDatiVB.Rows.Count = 1 Then
                        Application.DoEvents()
                        Dim PuntatoreOggettoPostazione350 As StoredProcedures.PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoPostazione)

                        MostraOggettoPostazione(PuntatoreOggettoPostazione350)
                    Else
                        ' Zero or several rows close the form first and then warn that the
                        ' selected station does not exist.
                        Me.Close()
                        MsgBox(My.Resources.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                    End If

                    ' Cleared so a later reload of this form fills the grid without opening the
                    ' record again.
                    SwMostraSchedaAutomatica_internal = False
                End If
            Else
                MsgBox(MessaggioErrore350, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
            ' Cleared only here, in the branch that set it.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            ' Reached when called while a load is already running, for example from an event
            ' pumped by DoEvents during the waits above.
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If


    End Sub

    ''' <summary>
    ''' Holds the count query's row total so the per-row loop can restore the progress bar's Maximum
    ''' from it.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer

End Class

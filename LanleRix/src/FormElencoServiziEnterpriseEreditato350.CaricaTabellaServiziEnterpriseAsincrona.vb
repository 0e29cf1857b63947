' Loads the enterprise services list into GrigliaDatiVB by running two asynchronous SQL
' statements, one after the other, on the same connection. The first is a count that sets the
' progress bar maximum. The second reads the rows that are shown. While each statement runs, the
' UI thread polls it and pumps events with Application.DoEvents, so the form stays responsive and
' the user can stop the load by closing the form, which is seen through
' SwRichiestaChiusuraForm_internal. Each row is decoded by walking the table's columns in display
' order and advancing a reader ordinal only for shown columns, then handed to
' AggiungiOModificaRigaTabellaServiziEnterprise. SwCaricamentoGrigliaDatiInEsecuzione_internal
' keeps a second load from starting while one is in progress.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico

#Region " Metodi PRIVATE "

#Region " Caricamento tabella servizi enterprise in griglia "

    ''' <summary>
    ''' Runs entirely on the UI thread, and cancellation is only observed through
    ''' SwRichiestaChiusuraForm_internal. Because DoEvents is pumped inside the waits and the read
    ''' loop, user actions can re-enter this method while it runs; the guard flag turns such a
    ''' re-entry into an error message.
    ''' </summary>
    Public Overrides Sub CaricaTabellaServiziEnterpriseAsincrona()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim ErroreDescrizione As String = ""
        Dim IAsyncResult As IAsyncResult '(v.2.0.50727)
        ' Row count returned by the count query. It is used only to size the progress bar.
        Dim CountRighe As Long = 0
        ' Number of rows actually passed to the grid. It drives the progress bar value, the
        ' every-30-rows event pumping and the element count in the final title.
        Dim CountRighePerMaximum As Long '(v.2.0.50727)
        ' Walks the display positions from PRIMA_COLONNA to ULTIMA_COLONNA for each row.
        Dim Indice As Short '(v.2.0.50727)
        Dim TempoInizio As New Stopwatch
        Dim TempoCorrente As String = ""
        ' Ordinal of the next reader field to read. It is reset for every row and advanced only
        ' when a shown column needs a field.
        Dim IndiceCampo As Int32 = 0
        ' These six switches make each group of related reader fields be read at most once per
        ' row, even when several display columns of that group are shown. They are set back to
        ' True at the start of each row.
        Dim SwCreazione As Boolean = True
        Dim SwModifica As Boolean = True
        Dim SwGruppoDiServizi As Boolean = True
        Dim SwCentroCosto As Boolean = True
        Dim SwGruppoSupporto As Boolean = True
        Dim SwFornitoreSupporto As Boolean = True

        ' A single variable is filled field by field for every row and then passed to the grid, so
        ' each row reuses the same storage.
        Dim OggettoServizioEnterprise350 As OggettoServizioEnterprise350

        'Controlla se nessun'altra query è aperta su questa form 
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            ' The flag is set before any work and cleared after the load finishes. A call arriving
            ' through DoEvents in the meantime takes the outer Else branch and only shows a
            ' message.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Crea l'oggetto Icone 
            Icone_internal = New LanleRix.IconeHardware.Icone

            'Cancella tutti i dati della griglia 
            GrigliaDatiVB.Rows.Clear()

            'Carica le stringe SQL 
            CaricaStringheSQLTabellaServiziEnterprise()

            'Aggiunge l'intestazione alla tabella 
            AggiungiTestataTabellaServiziEnterprise()

            'Copia le stringhe SQL trovate nelle stringhe SQl usate effettivamente dalla routine di caricamento dati 
            StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
            ' Appends to the current contents of both strings, so whatever
            ' CaricaStringheSQLTabellaServiziEnterprise left in them becomes the head of the
            ' statement. Only the row query gets the ORDER fragment, because ordering is
            ' irrelevant to a count. Both statements share the same FROM, JOIN and WHERE parts, so
            ' the count matches the row set at the moment it runs.
            StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal

            'Crea e apre la connessione 
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' An open failure is not shown here. It sets SwErrore, and its message is shown by the
            ' final Else, which also skips every query step.
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                ErroreDescrizione = ex.Message
            End Try
            If SwErrore = False Then
                'Crea il comando 
                Comando = New SqlCommand(StringaCountSQL_internal, Connessione)
                ' A CommandTimeout of zero means no timeout in ADO.NET. The only way to stop a
                ' long query is the form-close flag checked in the wait loop.
                Comando.CommandTimeout = 0 '(v.2.0.50727)

                'Apre un'istanza asincrona della lettura dati 
                IAsyncResult = Comando.BeginExecuteReader() '(v.2.0.50727)

                'Attesa della risposta del server 
                Application.DoEvents() '(v.2.0.50727)
                ' Busy-waits while pumping messages. It ends when the server has answered or when
                ' the form close request has set the flag. In the second case EndExecuteReader is
                ' not called and Reader stays Nothing.
                Do Until IAsyncResult.IsCompleted Or SwRichiestaChiusuraForm_internal = True
                    'Do non ha scadenza temporale: l'utente deve poter sempre interrompere l'esecuzione 
                    'della query dalla chiusura del form ChiusuraFormInAttesaDati 
                    Application.DoEvents() '(v.2.0.50727)
                Loop

                'Raccoglie il reader 
                Try
                    ' When the form is closing, the reader is not collected. The block below is
                    ' skipped and execution goes straight to closing the connection.
                    If SwRichiestaChiusuraForm_internal = False Then Reader = Comando.EndExecuteReader(IAsyncResult) '(v.2.0.50727)
                Catch ex As Exception
                    SwErrore = True
                    ErroreDescrizione = ex.Message
                End Try
                If SwErrore = False AndAlso SwRichiestaChiusuraForm_internal = False Then
                    'Apre il reader ed assegna il numero di righe alla barra di caricamento
                    With Reader
                        ' The count is read from the first field of the first row as Int32. For
                        ' example, 1200 gives Maximum 1200 and a saved copy of 1200. If no row
                        ' comes back, both are set to 0.
                        If .HasRows = True Then
                            .Read()
                            CountRighe = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CountRighe
                            ' This copy is used on every row of the main read to restore the bar's
                            ' Maximum.
                            ProgressBarMaximumSalvato_internal = CountRighe
                        Else
                            CountRighe = 0
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                            ProgressBarMaximumSalvato_internal = 0
                        End If

                        'Chiude il reader 
                        .Close()
                    End With

                    'Crea il comando 
                    Comando = New SqlCommand(StringaQuerySQL_internal, Connessione)
                    Comando.CommandTimeout = 0 '(v.2.0.50727)

                    'Apre un'istanza asincrona della lettura dati 
                    Try
                        ' Unlike the count command, this BeginExecuteReader is wrapped in Try. A
                        ' failure here shows ErroreDescrizione in the matching Else.
                        IAsyncResult = Comando.BeginExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        ErroreDescrizione = ex.Message
                    End Try
                    If SwErrore = False Then

                        'Attesa della risposta del server 
                        Application.DoEvents()
                        Me.Text = My.Resources.Elenco_servizi_enterprise & " - " & My.Resources.Caricamento_in_corso
                        ' The stopwatch times both the server wait and the row reading. Its
                        ' elapsed time appears in the window title as mm:ss.
                        TempoInizio.Start()
                        Do Until IAsyncResult.IsCompleted Or SwRichiestaChiusuraForm_internal = True
                            'Do non ha scadenza temporale: l'utente deve poter sempre interrompere l'esecuzione 
                            'della query dalla chiusura del form ChiusuraFormInAttesaDati 
                            If TempoInizio.ElapsedMilliseconds Mod 500 = 0 Then
                                ' Pads to two digits by prefixing "00" and keeping the last two
                                ' characters: 7 becomes "007" then "07", and 42 becomes "0042"
                                ' then "42". Minutes is the minutes component of the elapsed time,
                                ' so 1h05m displays as 05.
                                TempoCorrente = Microsoft.VisualBasic.Strings.Right("00" & TempoInizio.Elapsed.Minutes, 2)
                                TempoCorrente = TempoCorrente & ":" & Microsoft.VisualBasic.Strings.Right("00" & TempoInizio.Elapsed.Seconds, 2)
                                Me.Text = My.Resources.Elenco_servizi_enterprise & " - " & My.Resources.Caricamento_in_corso & " (" & TempoCorrente & ")"
                                Application.DoEvents() '(v.2.0.50727)
                            End If
                        Loop

                        'Se l'utente ha chiesto la chiusura della finestra allora esce subito dalla routine 
                        If SwRichiestaChiusuraForm_internal = False Then

                            'Raccoglie il reader 
                            Try
                                ' Reached only when the query completed and no close was
                                ' requested. A server-side error in the query surfaces here as an
                                ' exception and is shown by the Else below.
                                Reader = Comando.EndExecuteReader(IAsyncResult) '(v.2.0.50727)
                            Catch ex As Exception
                                SwErrore = True
                                ErroreDescrizione = ex.Message
                            End Try
                            If SwErrore = False Then

                                'Cambio il cursore 
                                Me.Cursor = Cursors.WaitCursor

                                'Apre il reader ed assegna i valori letti all'oggetto ServizioEnterprise
                                With Reader
                                    If .HasRows = True Then
                                        CountRighePerMaximum = 0
                                        ' The bar starts from zero before the first row.
                                        ' CountRighePerMaximum has been 0 since its declaration,
                                        ' so this also clears any value left from a previous load.
                                        ProgressBarCaricamentoDati_internal.Value = CountRighePerMaximum
                                        ProgressBarCaricamentoDati_internal.Visible = True

                                        ' Any exception while decoding or adding a row ends the
                                        ' whole read loop. The rows already added stay in the grid
                                        ' and the message is shown once.
                                        Try
                                            ' VB's And evaluates both sides, so Read is called,
                                            ' and the reader advances, even on the test where the
                                            ' close flag is already True. The loop still ends on
                                            ' that test.
                                            Do While .Read() = True And SwRichiestaChiusuraForm_internal = False
                                                'Azzera gli switch di lettura dei campi
                                                SwCreazione = True
                                                SwModifica = True
                                                SwGruppoDiServizi = True
                                                SwCentroCosto = True
                                                SwGruppoSupporto = True
                                                SwFornitoreSupporto = True

                                                'ogni tanto fa eseguire gli eventi (il controllo è usato per non rallentare eccessivamente l'esecuzione del Do) 
                                                If CountRighePerMaximum Mod 30 = 0 Then
                                                    Application.DoEvents()
                                                End If

                                                'se il form è chiuso non fa l'esit del DO 
                                                If SwRichiestaChiusuraForm_internal = False Then
                                                    'forza ad uno la progressbar (nel caso che due processi siano aperti sullo stesso OggettoSessioni) 
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If

                                                ' Ordinals 0, 1 and 2 are always the organization
                                                ' SID, the organization description and the service
                                                ' SID. After them come only the fields of shown
                                                ' columns, so the select list must follow the same
                                                ' display order and group sizes that this loop
                                                ' consumes.
                                                IndiceCampo = 0

                                                'Caricamento delle proprietà dall'oggetto Reader SQL all'oggetto ServizioEnterprise 
                                                OggettoServizioEnterprise350.SIDOrganizzazione = .GetGuid(IndiceCampo)
                                                IndiceCampo += 1
                                                OggettoServizioEnterprise350.DescrizioneOrganizzazione = .GetString(IndiceCampo).Trim
                                                IndiceCampo += 1
                                                OggettoServizioEnterprise350.SIDServizioEnterprise = .GetGuid(IndiceCampo)
                                                ' Fields are consumed in display order, not in the
                                                ' order of the Case branches. Moving a column
                                                ' changes which ordinal each field is read from.
                                                For Indice = TabellaServiziEnterprise_internal.PRIMA_COLONNA To TabellaServiziEnterprise_internal.ULTIMA_COLONNA

                                                    ' Empty positions and hidden columns consume no
                                                    ' reader field.
                                                    If TabellaServiziEnterprise_internal.ColonnaPerOrdine(Indice) IsNot Nothing Then
                                                        If TabellaServiziEnterprise_internal.ColonnaPerOrdine(Indice).SwMostraColonna = True Then
                                                            Select Case TabellaServiziEnterprise_internal.ColonnaPerOrdine(Indice).IndiceColonna
                                                                ' The organization description was already read at
                                                                ' ordinal 1, so this column advances nothing.
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_DI_SERVIZI
                                                                    If SwGruppoDiServizi = True Then
                                                                        SwGruppoDiServizi = False
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDGruppoDiServizi = .GetGuid(IndiceCampo)
                                                                    End If
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_SERVIZIO_ENTERPRISE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.DescrizioneServizioEnterprise = .GetString(IndiceCampo).Trim
                                                                Case IndiceColonnaTabellaServiziEnterprise.SW_PUBLIC
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.SwPublic = .GetBoolean(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.ATTIVA_ASSISTENZA
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.AttivaAssistenza = .GetBoolean(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.HEALTH
                                                                    IndiceCampo += 1
                                                                    ' GetByte requires the field to be a single-byte
                                                                    ' value, such as a SQL tinyint. A wider numeric type
                                                                    ' would throw and end the read loop through the
                                                                    ' outer Catch.
                                                                    OggettoServizioEnterprise350.Health = .GetByte(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.HEALTH_THRESHOLD
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.HealthThreshold = .GetByte(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.HEALTH_DESCRIPTION
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.HealthDescription = .GetString(IndiceCampo).ToString
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                                                                    IndiceCampo += 1
                                                                    ' For this description column only the workstation
                                                                    ' SID is read into the object.
                                                                    OggettoServizioEnterprise350.SIDPostazioneProprietario = .GetGuid(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_COSTO,
                                                                    IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_COSTO,
                                                                    IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                                                                    ' Whichever cost-centre column is shown first reads
                                                                    ' all three SIDs in a row, and the other two columns
                                                                    ' then consume nothing. For example, if the shown
                                                                    ' columns are the service description and then the
                                                                    ' sub-cost centre, the service description is at
                                                                    ' ordinal 3 and the three cost-centre SIDs are at 4,
                                                                    ' 5 and 6.
                                                                    If SwCentroCosto = True Then
                                                                        SwCentroCosto = False
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDCentroCosto = .GetGuid(IndiceCampo)
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDCentroSubCosto = .GetGuid(IndiceCampo)
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDCentroSubSubCosto = .GetGuid(IndiceCampo)
                                                                    End If
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO,
                                                                     IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO,
                                                                     IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_SUPPORTO
                                                                    ' Any one of the three support columns reads three
                                                                    ' consecutive SIDs in fixed order: first-level type,
                                                                    ' second-level type, then group.
                                                                    If SwGruppoSupporto = True Then
                                                                        SwGruppoSupporto = False
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDTipoGruppoSupporto1 = .GetGuid(IndiceCampo)
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDTipoGruppoSupporto2 = .GetGuid(IndiceCampo)
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDGruppoSupporto = .GetGuid(IndiceCampo)
                                                                    End If
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FORNITORE_SUPPORTO,
                                                                     IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CONTRATTO,
                                                                     IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_PRIORITA,
                                                                     IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_COPERTURA
                                                                    ' Any one of these four columns reads four
                                                                    ' consecutive SIDs in fixed order: supplier,
                                                                    ' contract, priority, coverage. Later columns of the
                                                                    ' group add nothing.
                                                                    If SwFornitoreSupporto = True Then
                                                                        SwFornitoreSupporto = False
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDFornitoreSupporto = .GetGuid(IndiceCampo)
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDContratto = .GetGuid(IndiceCampo)
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDPriorità = .GetGuid(IndiceCampo)
                                                                        IndiceCampo += 1
                                                                        OggettoServizioEnterprise350.SIDCopertura = .GetGuid(IndiceCampo)
                                                                    End If
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.SIDFlag1ServizioEnterprise = .GetGuid(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG1_SERVIZIO_ENTERPRISE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.NoteFlag1ServizioEnterprise = .GetString(IndiceCampo).Trim
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.SIDFlag2ServizioEnterprise = .GetGuid(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG2_SERVIZIO_ENTERPRISE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.NoteFlag2ServizioEnterprise = .GetString(IndiceCampo).Trim
                                                                Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.SIDFlag3ServizioEnterprise = .GetGuid(IndiceCampo)
                                                                Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG3_SERVIZIO_ENTERPRISE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.NoteFlag3ServizioEnterprise = .GetString(IndiceCampo).Trim
                                                                Case IndiceColonnaTabellaServiziEnterprise.NOTE
                                                                    IndiceCampo += 1
                                                                    OggettoServizioEnterprise350.Note = .GetString(IndiceCampo).Trim
                                                                Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_MODIFICA,
                                                                     IndiceColonnaTabellaServiziEnterprise.DATA_MODIFICA
                                                                    ' Whichever of the two columns comes first in
                                                                    ' display order, the date is read before the login.
                                                                    ' This pair therefore always takes two consecutive
                                                                    ' ordinals, date then login.
                                                                    If SwModifica = True Then
                                                                        SwModifica = False
                                                                        IndiceCampo += 1
                                                                        Try
                                                                            ' A field that fails to convert, for example a NULL,
                                                                            ' makes GetDateTime throw. The date then becomes
                                                                            ' DATA_DUMMY instead of stopping the row.
                                                                            OggettoServizioEnterprise350.DataModifica = .GetDateTime(IndiceCampo)
                                                                        Catch ex As Exception
                                                                            OggettoServizioEnterprise350.DataModifica = DATA_DUMMY
                                                                        End Try
                                                                        IndiceCampo += 1
                                                                        Try
                                                                            OggettoServizioEnterprise350.LoginOperatoreModifica = .GetString(IndiceCampo).Trim
                                                                        Catch ex As Exception
                                                                            ' A missing login is shown as "---\---" when a real
                                                                            ' modification date exists, and as an empty string
                                                                            ' when the date itself was missing.
                                                                            If OggettoServizioEnterprise350.DataModifica <> DATA_DUMMY Then
                                                                                OggettoServizioEnterprise350.LoginOperatoreModifica = "---\---"
                                                                            Else
                                                                                OggettoServizioEnterprise350.LoginOperatoreModifica = ""
                                                                            End If
                                                                        End Try
                                                                    End If
                                                                Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_CREAZIONE,
                                                                     IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE
                                                                    ' Same two-field pattern as the modification pair:
                                                                    ' creation date at the first ordinal and creation
                                                                    ' login at the next, with DATA_DUMMY and the same
                                                                    ' login fallbacks.
                                                                    If SwCreazione = True Then
                                                                        SwCreazione = False
                                                                        IndiceCampo += 1
                                                                        Try
                                                                            OggettoServizioEnterprise350.DataCreazione = .GetDateTime(IndiceCampo)
                                                                        Catch ex As Exception
                                                                            OggettoServizioEnterprise350.DataCreazione = DATA_DUMMY
                                                                        End Try
                                                                        IndiceCampo += 1
                                                                        Try
                                                                            OggettoServizioEnterprise350.LoginOperatoreCreazione = .GetString(IndiceCampo).Trim
                                                                        Catch ex As Exception
                                                                            If OggettoServizioEnterprise350.DataCreazione <> DATA_DUMMY Then
                                                                                OggettoServizioEnterprise350.LoginOperatoreCreazione = "---\---"
                                                                            Else
                                                                                OggettoServizioEnterprise350.LoginOperatoreCreazione = ""
                                                                            End If
                                                                        End Try
                                                                    End If

                                                            End Select
                                                        End If
                                                    End If
                                                Next

                                                'Carica un ServizioEnterprise nella griglia 
                                                AggiungiOModificaRigaTabellaServiziEnterprise(-1, OggettoServizioEnterprise350)

                                                ' Incremented after the row is added, so it equals
                                                ' the number of rows passed to the grid, including
                                                ' the one just added.
                                                CountRighePerMaximum += 1

                                                'forza ad uno la progressbar se il form è chiuso (cioè se SwRichiestaChiusuraForm_internal=True) 
                                                'serve a prevenire un errore di maximum superiore al massimo 
                                                If SwRichiestaChiusuraForm_internal = False Then
                                                    ' If more rows arrive than the count query reported,
                                                    ' Value stops at Maximum instead of going past it.
                                                    ' For example, with a count of 100 and 103 rows
                                                    ' read, the last three rows leave Value at 100, and
                                                    ' a ProgressBar rejects a Value above Maximum. The
                                                    ' title timer also stops updating for those rows.
                                                    If CountRighePerMaximum <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                        ProgressBarCaricamentoDati_internal.Value = CountRighePerMaximum

                                                        TempoCorrente = Microsoft.VisualBasic.Strings.Right("00" & TempoInizio.Elapsed.Minutes, 2)
                                                        TempoCorrente = TempoCorrente & ":" & Microsoft.VisualBasic.Strings.Right("00" & TempoInizio.Elapsed.Seconds, 2)
                                                        Me.Text = My.Resources.Elenco_servizi_enterprise & " - " & My.Resources.Caricamento_in_corso & " (" & TempoCorrente & ")"
                                                    End If
                                                End If
                                            Loop

                                        Catch ex As Exception
                                            'Messaggio di errore 
                                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        End Try
                                    End If

                                    'Chiude il reader 
                                    Try
                                        ' Errors from closing the reader are discarded, so the
                                        ' cursor is always restored and the connection is closed.
                                        .Close()
                                    Catch ex As Exception
                                    End Try
                                End With

                                'Ripristina il cursore 
                                Me.Cursor = Cursors.Default

                            Else
                                'Messaggio di errore 
                                MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    Else
                        'Messaggio di errore 
                        MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ElseIf SwErrore = True Then
                    'Messaggio di errore 
                    MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

                ' Runs on every path where the connection opened, including cancelled loads and
                ' query errors.
                Connessione.Close()

                If SwRichiestaChiusuraForm_internal = False Then
                    ' Skipped when the form is closing. The count in the title is the number of
                    ' rows actually added, so after a mid-load error it shows the partial total.
                    GrigliaDatiVB.AutoResizeColumns()
                    Me.Text = TitoloFinestra_internal & " (" & CountRighePerMaximum & " " & My.Resources.Elementi.ToLower & ")"

                    'Rende invisibile la barra di caricamento 
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                ' The stopwatch is not used after this point, so stopping it only ends the timing.
                TempoInizio.Stop()

                'Apre la scheda del servizio enterprise dopo l'apertura automatica del form 
                If SwMostraSchedaAutomatica_internal = True Then
                    ' The automatic opening needs exactly one row. It reads the pointer stored in
                    ' the Tag of the first selected row, so that row must be selected when the
                    ' grid holds a single entry. With zero or several rows, the form is closed and
                    ' a not-found message is shown.
                    If GrigliaDatiVB.Rows.Count = 1 Then
                        Application.DoEvents()
                        With CType(GrigliaDatiVB.SelectedRows.Item(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise)
                            MostraOggettoServizioEnterprise(.SIDOrganizzazione, .SIDServizioEnterprise)
                        End With
                    Else
                        Me.Close()

                        'segnala all'utente che il Servizioenterprise specificato non esiste 
                        MsgBox(My.Resources.Il_servizio_enterprise_specificato_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If
                    ' The automatic opening happens once. The flag is cleared so later reloads of
                    ' the same form only fill the grid.
                    SwMostraSchedaAutomatica_internal = False
                End If
            Else
                'Messaggio di errore 
                MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Cleared on every path that reaches this point, including open and query errors, so
            ' the form can start another load afterwards.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            'Messaggio di errore 
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

#End Region
#End Region
End Class

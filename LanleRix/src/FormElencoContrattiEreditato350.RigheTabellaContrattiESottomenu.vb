' Refreshes one contract row of the grid from SQL Server, writes a contract's values into the grid
' cells, and rebuilds the grid's context-menu submenus. LeggiRigaTabellaContratti takes the
' organization and contract GUIDs from the row's Tag. It builds a query from the shared SQL
' strings plus a where clause and reads the single result by column position. It then hands the
' filled OggettoContratto350 to AggiungiOModificaRigaTabellaContratti, which also appends and tags
' new rows when called with -1. Reads and writes both depend on the SwMostraColonna flags of
' TabellaContratti_internal, so the query's column list and the flags must agree. When the context
' menu opens, the handler relabels the extract item and reloads the merge submenu from matching
' MDI windows and the layout submenus from user registry subkeys.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports Microsoft.Win32

Partial Public Class FormElencoContrattiEreditato350
    Inherits FormElencoContrattiEreditatoGenerico

    '----------------------------------------------------
    '--- Funzioni della Tabella 
    '----------------------------------------------------


    ''' <summary>
    ''' Lettura e aggiornamento di una riga della tabella LanleRix350.Contratti
    ''' </summary>
    Public Sub LeggiRigaTabellaContratti(NumeroRiga As Integer)
        ' The method rebuilds the contract object from the database and delegates all grid writing
        ' to AggiungiOModificaRigaTabellaContratti. If the connection, the query or the row lookup
        ' fails, it does nothing and the row keeps its previous cell values.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErroreInLettura As Boolean = False
        Dim IndiceColonnaDaLeggere As Integer = 0
        Dim MyPuntatoreContratto As PuntatoreOggettoContratto
        ' These three flags make sure each paired or repeated column group uses its reader columns
        ' only once, however many grid columns refer to it.
        Dim LeggiDataCreazione As Boolean = True
        Dim LeggiDataModifica As Boolean = True
        Dim LeggiDescrizioneFornitore As Boolean = True
        Dim j As Short
        Dim OggettoContrattoCorrente As OggettoContratto350

        ' Negative or out-of-range indices return at once, including the -1 that
        ' AggiungiOModificaRigaTabellaContratti treats as "new row". This method therefore only
        ' refreshes rows that already exist. For example, with 10 rows an index of 10 is ignored.
        If NumeroRiga < 0 Or NumeroRiga >= GrigliaDatiVB.Rows.Count Then
            Exit Sub
        End If


        ' The Tag must hold the PuntatoreOggettoContratto that was stored when the row was added.
        ' Only its two GUIDs are copied, and every other field is filled from the query result.
        MyPuntatoreContratto = GrigliaDatiVB.Rows(NumeroRiga).Tag
        OggettoContrattoCorrente.SIDOrganizzazione = MyPuntatoreContratto.SIDOrganizzazione
        OggettoContrattoCorrente.SIDContratto = MyPuntatoreContratto.SIDContratto

        ' The select part must already be in StringaQuerySQL_internal after this call, because the
        ' from and join text is appended to it rather than assigned.
        CaricaStringheSQLTabellaContratti()
        StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal

        ' Both GUIDs are written into the text as quoted literals. Together, the organization and
        ' contract identifiers pick the record that belongs to this grid row.
        StringaQuerySQL_internal = StringaQuerySQL_internal & " where Contratti.SIDOrganizzazione = '" + OggettoContrattoCorrente.SIDOrganizzazione.ToString + "'"
        StringaQuerySQL_internal = StringaQuerySQL_internal & "   and Contratti.SIDContratto = '" + OggettoContrattoCorrente.SIDContratto.ToString + "'"

        '------------------------------
        ' Apertura della connessione 
        '------------------------------
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' A failed Open only raises ErroreInLettura. The message is copied into a local and not
        ' shown or logged, so the user sees no change in the row.
        Try
            Connessione.Open()

        Catch ex As Exception
            '--- Errore in apertura della connessione
            ErroreInLettura = True
            ' The message is captured only in this local and is not used afterwards.
            Dim Errore As String = ex.Message
        End Try

        '------------------------------
        ' Lancio della query 
        '------------------------------
        If ErroreInLettura = False Then
            ' This step runs only when the connection opened. A failed ExecuteReader is handled
            ' like a failed Open: the flag is set and reading is skipped, but the Finally block
            ' below still closes the connection.
            Comando = New SqlCommand(StringaQuerySQL_internal, Connessione)

            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreInLettura = True
                Dim Errore As String = ex.Message
            End Try

            '------------------------------
            ' Lettura dei risultati 
            '------------------------------
            Try
            ' Reader is Nothing when ExecuteReader threw, so this check also keeps the With block
            ' from touching a null reader.
            If ErroreInLettura = False Then
                With Reader

                    ' Only the first row is read. An empty result leaves the grid row unchanged
                    ' and never calls AggiungiOModificaRigaTabellaContratti.
                    If .HasRows Then
                        .Read()
                        '----------------------------------------
                        ' Lettura dei dati
                        '----------------------------------------
                        LeggiDataCreazione = True
                        LeggiDataModifica = True
                        LeggiDescrizioneFornitore = True
                        ' IndiceColonnaDaLeggere works as a cursor over the result columns. Each
                        ' read advances it by one, so the order of the reads below has to match
                        ' the column order of the select list exactly.
                        IndiceColonnaDaLeggere = 0

                        ' The first three fixed columns are always read, at indexes 0, 1 and 2
                        ' (organization GUID, organization description, supplier GUID), before any
                        ' visible column is handled.
                        OggettoContrattoCorrente.SIDOrganizzazione = .GetGuid(IndiceColonnaDaLeggere)

                        IndiceColonnaDaLeggere += 1
                        OggettoContrattoCorrente.DescrizioneOrganizzazione = .GetString(IndiceColonnaDaLeggere).Trim

                        IndiceColonnaDaLeggere += 1
                        OggettoContrattoCorrente.SIDFornitore = .GetGuid(IndiceColonnaDaLeggere)

                        '---------------------------------------
                        ' Lettura dei dati delle colonne visibili
                        '---------------------------------------
                        For j = TabellaContratti_internal.PRIMA_COLONNA To TabellaContratti_internal.ULTIMA_COLONNA
                            ' Only columns that exist and are shown use up a reader column, and
                            ' they do so in display order (ColonnaPerOrdine). For example, if only
                            ' the contract description and SwDisabled are shown, in that order,
                            ' they are read at indexes 3 and 4.
                            If TabellaContratti_internal.ColonnaPerOrdine(j) IsNot Nothing AndAlso TabellaContratti_internal.ColonnaPerOrdine(j).SwMostraColonna Then
                                Select Case TabellaContratti_internal.ColonnaPerOrdine(j).IndiceColonna
                                    ' The organization description was already read at index 1, so
                                    ' this case moves the cursor past nothing.
                                    Case IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE

                                    Case IndiceColonnaTabellaContratti.DESCRIZIONE_FORNITORE
                                        ' This case reads the next column again as a GUID into
                                        ' SIDFornitore, once only. The supplier's text is not
                                        ' taken from this query;
                                        ' AggiungiOModificaRigaTabellaContratti looks it up
                                        ' separately.
                                        If LeggiDescrizioneFornitore = True Then
                                            LeggiDescrizioneFornitore = False
                                            IndiceColonnaDaLeggere += 1
                                            OggettoContrattoCorrente.SIDFornitore = .GetGuid(IndiceColonnaDaLeggere)
                                        End If

                                    Case IndiceColonnaTabellaContratti.DESCRIZIONE_CONTRATTO
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.DescrizioneContratto = .GetString(IndiceColonnaDaLeggere).Trim

                                    Case IndiceColonnaTabellaContratti.SW_DISABLED
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.SwDisabled = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.TIPO_CONTRATTO
                                        IndiceColonnaDaLeggere += 1
                                        ' GetByte needs a tinyint column, and GetInt32 and
                                        ' GetInt16 below need int and smallint. A mismatched type
                                        ' or a NULL here throws out of the method after the
                                        ' Finally block has closed the connection.
                                        OggettoContrattoCorrente.TipoContratto = .GetByte(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.DATA_SCADENZA_CONTRATTO
                                        IndiceColonnaDaLeggere += 1
                                        ' Unlike the audit dates further down, the expiry date has
                                        ' no Try around it, so a NULL value throws instead of
                                        ' falling back to DATA_DUMMY.
                                        OggettoContrattoCorrente.DataScadenzaContratto = .GetDateTime(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.NUMERO_TICKET_MAX
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.NumeroTicketMax = .GetInt32(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.NUMERO_TICKET_USATI
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.NumeroTicketUsati = .GetInt32(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_SOSPENSIONE_TICKET
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiSospensioneChiamate = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_TICKET_DIPENDENTI
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiChiamateDipendenti = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_ANNULLAMENTO_TICKET
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiAnnullamentoChiamate = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.MINUTI_PER_ANNULLAMENTO_TICKET
                                        IndiceColonnaDaLeggere += 1
                                        ' The three "minuti per" values and the manual-minutes
                                        ' maximum are read as Int16, so they are limited to
                                        ' smallint range.
                                        OggettoContrattoCorrente.MinutiPerAnnullamentoChiamataUtente = .GetInt16(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_RIAPERTURA_TICKET
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiRiaperturaChiamata = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.MINUTI_PER_RIAPERTURA_TICKET
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.MinutiPerRiaperturaChiamataUtente = .GetInt16(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_LAVORAZIONE_TICKET_MULTIPLA
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiLavorazioneChiamateMultipla = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiInserimentoManualeMinutiLavorati = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiInserimentoManualeMinutiLavoratiMinutiMax = .GetInt16(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.CONSENTI_VALUTAZIONE_TICKET
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.ConsentiValutazioneTicket = .GetBoolean(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.MINUTI_PER_VALUTAZIONE_TICKET
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.MinutiPerValutazioneChiamataUtente = .GetInt16(IndiceColonnaDaLeggere)

                                    Case IndiceColonnaTabellaContratti.NOTE_CONTRATTO
                                        IndiceColonnaDaLeggere += 1
                                        OggettoContrattoCorrente.NoteContratto = .GetString(IndiceColonnaDaLeggere).Trim

                                    ' The modification date and login share one pair of reader
                                    ' columns. Whichever of the two grid columns comes first reads
                                    ' both values, at k and k+1, and the flag stops the second one
                                    ' from reading again. For example, if the login is at display
                                    ' position 5 and the date at 8, both values are read when
                                    ' position 5 is reached.
                                    Case IndiceColonnaTabellaContratti.DATA_MODIFICA, IndiceColonnaTabellaContratti.LOGIN_OPERATORE_MODIFICA
                                        If LeggiDataModifica Then
                                            LeggiDataModifica = False

                                            IndiceColonnaDaLeggere += 1
                                            Try
                                                ' A NULL or non-date value becomes DATA_DUMMY.
                                                ' AggiungiOModificaRigaTabellaContratti treats that
                                                ' value as "no date" and leaves the date cell
                                                ' unwritten.
                                                OggettoContrattoCorrente.DataModifica = .GetDateTime(IndiceColonnaDaLeggere)
                                            Catch ex As Exception
                                                OggettoContrattoCorrente.DataModifica = DATA_DUMMY

                                            End Try

                                            IndiceColonnaDaLeggere += 1
                                            Try
                                                OggettoContrattoCorrente.LoginOperatoreModifica = .GetString(IndiceColonnaDaLeggere).Trim
                                            Catch ex As Exception
                                                ' If the date exists but the login can't be read,
                                                ' the placeholder "---\---" is shown. If both are
                                                ' missing, the login cell is left empty, so a record
                                                ' never modified shows blank audit cells.
                                                If OggettoContrattoCorrente.DataModifica <> DATA_DUMMY Then
                                                    OggettoContrattoCorrente.LoginOperatoreModifica = "---\---"
                                                Else
                                                    OggettoContrattoCorrente.LoginOperatoreModifica = ""
                                                End If

                                            End Try

                                        End If

                                    ' The creation pair uses the same scheme as the modification
                                    ' pair: two reader columns, taken by whichever creation column
                                    ' appears first.
                                    Case IndiceColonnaTabellaContratti.DATA_CREAZIONE, IndiceColonnaTabellaContratti.LOGIN_OPERATORE_CREAZIONE
                                        If LeggiDataCreazione Then
                                            LeggiDataCreazione = False

                                            IndiceColonnaDaLeggere += 1
                                            Try
                                                OggettoContrattoCorrente.DataCreazione = .GetDateTime(IndiceColonnaDaLeggere)
                                            Catch ex As Exception
                                                ' A missing creation date is marked with DATA_DUMMY,
                                                ' so the login fallback below and the grid writer
                                                ' can tell it apart from a real date.
                                                OggettoContrattoCorrente.DataCreazione = DATA_DUMMY

                                            End Try

                                            IndiceColonnaDaLeggere += 1
                                            Try
                                                OggettoContrattoCorrente.LoginOperatoreCreazione = .GetString(IndiceColonnaDaLeggere).Trim
                                            Catch ex As Exception
                                                If OggettoContrattoCorrente.DataCreazione <> DATA_DUMMY Then
                                                    ' If the creation date was read, a missing login
                                                    ' becomes "---\---"; otherwise the login is left
                                                    ' empty, in the same way as the modification pair.
                                                    OggettoContrattoCorrente.LoginOperatoreCreazione = "---\---"
                                                Else
                                                    OggettoContrattoCorrente.LoginOperatoreCreazione = ""
                                                End If

                                            End Try

                                        End If

                                End Select

                            End If

                        Next

                        '----------------------------------------------
                        ' Scrittura dei dati letti nella griglia
                        '----------------------------------------------
                        AggiungiOModificaRigaTabellaContratti(NumeroRiga, OggettoContrattoCorrente)

                    End If

                    ' The reader is closed here, before leaving the With block. The Finally block
                    ' then disposes it again and closes the connection.
                    .Close()
                    .Dispose()

                End With
            End If

            Finally
                ' The Finally block runs after a successful read, after a failed ExecuteReader,
                ' and after an exception thrown while reading, so the opened connection is
                ' released in each of those paths.
                If Reader IsNot Nothing Then Reader.Dispose()
                Connessione.Close()
                Connessione.Dispose()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Inserisce una riga nella grigliaDatiVB o ne aggiorna una con i dati del contratto passato
    ''' </summary>
    Public Sub AggiungiOModificaRigaTabellaContratti(NumeroRiga As Integer, ByRef OggettoContrattoCorrente As OggettoContratto350)
        ' The method writes every shown column of the given row from the contract object. With
        ' NumeroRiga = -1 it first appends a row, so the same code serves both insertion and
        ' refresh.
        Dim MyPuntatoreContratto As PuntatoreOggettoContratto
        Dim MyCella As DataGridViewCell
        Dim MyCellaImageAndText As DataGridViewImageAndTextCell
        Dim Testo As String = ""

        ' While the form is being asked to close, nothing is added or written, and the grid is
        ' left as it is.
        If SwRichiestaChiusuraForm_internal Then Exit Sub

        ' -1 is the caller's signal for a new row. Rows.Add returns the new index, which replaces
        ' NumeroRiga so that every cell write below goes to that row.
        If NumeroRiga = -1 Then
            '------------------------------------
            ' L'indice di riga specificato corrisponde a una nuova riga che verra aggiunta alla griglia
            '------------------------------------
            NumeroRiga = GrigliaDatiVB.Rows.Add
            With GrigliaDatiVB.Rows(NumeroRiga)
                ' The Tag pointer stores the contract's two GUIDs. LeggiRigaTabellaContratti reads
                ' it back to reload the row, and the context menu reads it from the selected row.
                MyPuntatoreContratto = New PuntatoreOggettoContratto(OggettoContrattoCorrente.SIDOrganizzazione, OggettoContrattoCorrente.SIDContratto)
                .Tag = MyPuntatoreContratto
            End With

        End If

        '---------------------------------------
        ' Scrittura dei dati letti nella griglia
        '---------------------------------------
        ' Colonna DescrizioneOrganizzazione 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
            ' Cells are found through the grid column named by NomeColonna in upper case, so the
            ' grid columns must be named that way. This column's cells must also be
            ' DataGridViewImageAndTextCell, or the assignment fails.
            MyCellaImageAndText = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCellaImageAndText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            MyCellaImageAndText.Testo = OggettoContrattoCorrente.DescrizioneOrganizzazione

        End If

        '---------------------------------------
        ' Colonna DescrizioneFornitore
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DESCRIZIONE_FORNITORE).SwMostraColonna Then
            MyCellaImageAndText = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DESCRIZIONE_FORNITORE).NomeColonna.ToUpper).Index, NumeroRiga)

            ' Viene letta la descrizione del fornitore 
            Testo = ""
            ' Testo starts empty and becomes the cell text afterwards, so the lookup gives back
            ' the description through that argument. Success with text turns the cell black with
            ' the supplier icon. Success with empty text shows the empty icon and leaves the
            ' colour as it was. A failed lookup turns the cell red with the forbidden-supplier
            ' icon.
            If LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Testo, OggettoContrattoCorrente.SIDOrganizzazione, OggettoContrattoCorrente.SIDFornitore) Then
                If Testo.Trim <> "" Then
                    CType(MyCellaImageAndText, DataGridViewCell).Style.ForeColor = Color.Black
                    MyCellaImageAndText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                Else
                    MyCellaImageAndText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_VUOTA)
                End If

            Else
                CType(MyCellaImageAndText, DataGridViewCell).Style.ForeColor = Color.Red
                MyCellaImageAndText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)

            End If
            ' The text is always written, so a failed lookup shows whatever Testo holds after the
            ' call.
            MyCellaImageAndText.Testo = Testo

            ' FontStyle.Regular is zero, so the Or keeps the grid font's own style. A new Font
            ' object is created on every call for this cell.
            CType(MyCellaImageAndText, DataGridViewCell).Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        End If

        '---------------------------------------
        ' Colonna DescrizioneContratto
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
            MyCellaImageAndText = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DESCRIZIONE_CONTRATTO).NomeColonna.ToUpper).Index, NumeroRiga)

            MyCellaImageAndText.Testo = OggettoContrattoCorrente.DescrizioneContratto
            MyCellaImageAndText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)

        End If

        '---------------------------------------
        ' Colonna SwDisabled 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.SW_DISABLED).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.SW_DISABLED).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.SwDisabled

        End If

        '---------------------------------------
        ' Colonna TipoContratto 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.TIPO_CONTRATTO).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.TIPO_CONTRATTO).NomeColonna.ToUpper).Index, NumeroRiga)
            ' The stored type code is shown as upper-case resource text. Any code other than the
            ' three known types shows the "type not defined" label instead of the raw number.
            Select Case OggettoContrattoCorrente.TipoContratto
                Case LanleRix.StoredProcedures.TipoContrattoAssistenza.A_CONSUMO
                    MyCella.Value = My.Resources.Contratto_a_consumo.ToUpper

                Case LanleRix.StoredProcedures.TipoContrattoAssistenza.A_SCADENZA
                    MyCella.Value = My.Resources.Contratto_a_scadenza.ToUpper

                Case LanleRix.StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
                    MyCella.Value = My.Resources.Contratto_senza_scadenza.ToUpper

                Case Else
                    MyCella.Value = My.Resources.Tipo_non_definito.ToUpper

            End Select

        End If

        '---------------------------------------
        ' Colonna DataScadenzaContratto 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DATA_SCADENZA_CONTRATTO).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DATA_SCADENZA_CONTRATTO).NomeColonna.ToUpper).Index, NumeroRiga)
            ' The expiry date goes into the cell as-is, with no DATA_DUMMY check like the one used
            ' for the audit dates.
            MyCella.Value = OggettoContrattoCorrente.DataScadenzaContratto
        End If

        '---------------------------------------
        ' Colonna NumeroTicketMax 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.NUMERO_TICKET_MAX).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.NUMERO_TICKET_MAX).NomeColonna.ToUpper).Index, NumeroRiga)
            ' The ticket counts and the boolean and minute settings below are copied straight to
            ' the cell values, leaving display formatting to each column's cell type.
            MyCella.Value = OggettoContrattoCorrente.NumeroTicketMax
        End If

        '---------------------------------------
        ' Colonna NumeroTicketUsati 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.NUMERO_TICKET_USATI).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.NUMERO_TICKET_USATI).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.NumeroTicketUsati
        End If

        '---------------------------------------
        ' Colonna ConsentiSospensioneTicket 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_SOSPENSIONE_TICKET).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_SOSPENSIONE_TICKET).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiSospensioneChiamate
        End If

        '---------------------------------------
        ' Colonna ConsentiTicketUtenteSenzaPCDipendente 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_TICKET_DIPENDENTI).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_TICKET_DIPENDENTI).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiChiamateDipendenti
        End If

        '---------------------------------------
        ' Colonna ConsentiAnnullamentoTicket 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_ANNULLAMENTO_TICKET).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_ANNULLAMENTO_TICKET).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiAnnullamentoChiamate
        End If

        '---------------------------------------
        ' Colonna MinutiPerAnnullamentoTicket 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.MINUTI_PER_ANNULLAMENTO_TICKET).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.MINUTI_PER_ANNULLAMENTO_TICKET).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.MinutiPerAnnullamentoChiamataUtente

        End If

        '---------------------------------------
        ' Colonna ConsentiRiaperturaTicket 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_RIAPERTURA_TICKET).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_RIAPERTURA_TICKET).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiRiaperturaChiamata

        End If

        '---------------------------------------
        ' Colonna MinutiPerRiaperturaTicket 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.MINUTI_PER_RIAPERTURA_TICKET).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.MINUTI_PER_RIAPERTURA_TICKET).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.MinutiPerRiaperturaChiamataUtente

        End If

        '---------------------------------------
        ' Colonna ConsentiLavorazioneTicketMultipla
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_LAVORAZIONE_TICKET_MULTIPLA).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_LAVORAZIONE_TICKET_MULTIPLA).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiLavorazioneChiamateMultipla

        End If

        '---------------------------------------
        ' Colonna ConsentiInserimentoManualeMinutiLavorati
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiInserimentoManualeMinutiLavorati

        End If

        '---------------------------------------
        ' Colonna ConsentiInserimentoManualeMinutiLavoratiMinutiMax
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiInserimentoManualeMinutiLavoratiMinutiMax

        End If

        '---------------------------------------
        ' Colonna ConsentiValutazioneTicket
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_VALUTAZIONE_TICKET).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.CONSENTI_VALUTAZIONE_TICKET).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.ConsentiValutazioneTicket

        End If

        '---------------------------------------
        ' Colonna MinutiPerValutazioneTicket 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.MINUTI_PER_VALUTAZIONE_TICKET).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.MINUTI_PER_VALUTAZIONE_TICKET).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.MinutiPerValutazioneChiamataUtente

        End If

        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.NOTE_CONTRATTO).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.NOTE_CONTRATTO).NomeColonna.ToUpper).Index, NumeroRiga)
            ' Notes pass through NormalizzaCampoFreeText before they are shown, unlike the other
            ' text fields, which are written as they were trimmed on reading.
            MyCella.Value = NormalizzaCampoFreeText(OggettoContrattoCorrente.NoteContratto)
        End If

        '---------------------------------------
        ' Colonna LoginOperatoreModifica
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.LOGIN_OPERATORE_MODIFICA).NomeColonna.ToUpper).Index, NumeroRiga)
            ' The login is written even when it is empty, so a refreshed row clears any earlier
            ' login text.
            MyCella.Value = OggettoContrattoCorrente.LoginOperatoreModifica
        End If

        '---------------------------------------
        ' Colonna DataModifica 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DATA_MODIFICA).SwMostraColonna Then
            ' When the date is DATA_DUMMY no value is written, so an existing row keeps its
            ' previous date and a new row stays empty.
            If OggettoContrattoCorrente.DataModifica <> DATA_DUMMY Then
                MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DATA_MODIFICA).NomeColonna.ToUpper).Index, NumeroRiga)
                MyCella.Value = OggettoContrattoCorrente.DataModifica

            End If

        End If

        '---------------------------------------
        ' Colonna LoginOperatoreCreazione 
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.LOGIN_OPERATORE_CREAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
            MyCella.Value = OggettoContrattoCorrente.LoginOperatoreCreazione
        End If

        '---------------------------------------
        ' Colonna DataCreazione
        '---------------------------------------
        If TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DATA_CREAZIONE).SwMostraColonna Then
            MyCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(TabellaContratti_internal.ColonnaPerIndice(IndiceColonnaTabellaContratti.DATA_CREAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
            ' Here the cell is looked up before the DATA_DUMMY check rather than inside it, but
            ' the result is the same: a missing creation date writes nothing.
            If OggettoContrattoCorrente.DataCreazione <> DATA_DUMMY Then
                MyCella.Value = OggettoContrattoCorrente.DataCreazione

            End If

        End If

        '---------------------------------------------
        ' Ridimensionamento delle colonne  
        '---------------------------------------------
        If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            ' Columns are resized only when the row is at or above the bottom of the visible area.
            ' For example, with the first visible row at 20 and 15 fully visible rows, rows up to
            ' 35 trigger AutoResizeColumns and rows beyond that skip it.
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    '----------------------------------------------------------------------------------
    ' Routine di comando eventi del ContextMenuStrip di popup del menu contestuale
    '----------------------------------------------------------------------------------


    ''' <summary>
    ''' Attivazione del menu contestuale
    ''' </summary>
    Private Sub ContextMenuStripContratti_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripContratti.Opening
        ' The handler refreshes the menu just before it is shown, so its labels and submenus
        ' follow the current selection and the windows that are open at that moment.
        Dim MyPuntatoreContratto As PuntatoreOggettoContratto

        ' On an empty grid nothing is updated, and the submenus keep whatever content they had the
        ' last time they were loaded.
        If GrigliaDatiVB.RowCount > 0 Then
            If GrigliaDatiVB.SelectedRows.Count > 0 Then

                MyPuntatoreContratto = GrigliaDatiVB.SelectedRows(0).Tag
                MenuStripContrattiEstrai.Text = My.Resources.Estrai
                ' The label is built from resources and the selection size. For example, with 3
                ' selected rows it reads: the Estrai text, " 3 ", then the lower-cased plural
                ' resource. With one selected row the singular resource is used.
                MenuStripContrattiEstrai.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripContrattiEstrai.Text &= My.Resources.Elementi.ToLower
                Else
                    MenuStripContrattiEstrai.Text &= My.Resources.Elemento.ToLower
                End If

            End If

            '--- Caricamento del sottomenu relazionato ad 'UnisciCon'
            CaricaSottomenuUnisciCon()

            '--- Caricamento del sottomenu relazionato alla gestione dei 'Layout' delle colonne
            CaricaSottomenuLayouts()
        End If

    End Sub

    Overrides Sub CaricaSottomenuUnisciCon()
        ' This flag makes the submenu get enabled and cleared only once, at the first matching
        ' window. Every later match just appends an item.
        Dim SwSottomenuUnisciConAttivato As Boolean = False
        Dim MenuChildGenerico As FormMDIChildGenerico
        Dim MenuItemTemp As ToolStripMenuItem

        '-------------------------------------
        ' Benche gia caricato, si disattiva il menu
        '------------------------------------
        MenuStripContrattiUnisciCon.Enabled = False

        ' Every MDI child is assigned to a FormMDIChildGenerico variable, so each open child must
        ' be of that type or the loop throws.
        For Each MenuChildGenerico In FinestraMDIMain_global.MdiChildren
            If MenuChildGenerico.Handle <> Me.Handle Then
                ' A window matches when it is not this form and has the same server and database,
                ' compared trimmed and case-insensitively, and the same query type. Because And is
                ' used, all three comparisons are always evaluated.
                If MenuChildGenerico.NomeServer.Trim.ToUpper = NomeServer_internal.Trim.ToUpper And MenuChildGenerico.NomeDatabase.Trim.ToUpper = NomeDataBase_internal.Trim.ToUpper And MenuChildGenerico.TipoQuery = TipoQuerySQL_internal Then

                    If SwSottomenuUnisciConAttivato = False Then
                        SwSottomenuUnisciConAttivato = True

                        MenuStripContrattiUnisciCon.Enabled = True
                        MenuStripContrattiUnisciCon.DropDownItems.Clear()

                    End If

                    MenuItemTemp = MenuStripContrattiUnisciCon.DropDownItems.Add(MenuChildGenerico.Text)
                    ' The target window's handle is stored in the item's Tag, so
                    ' MenuUnisciCon_Click can find the window that was chosen.
                    MenuItemTemp.Tag = MenuChildGenerico.Handle
                    ' The items were cleared above, so each item created in this call gets exactly
                    ' one Click handler.
                    AddHandler MenuItemTemp.Click, AddressOf MenuUnisciCon_Click

                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Each subkey of the contract-table layouts key under the current user's registry hive is a
    ''' saved layout. Its name becomes one item in the Apply submenu and one in the Delete submenu.
    ''' </summary>
    Overrides Sub CaricaSottomenuLayouts()
        Dim MyRegistry As RegistryKey
        Dim NomeSubKey As String
        Dim ComponenteNomeSubKey As String

        ' OpenSubKey returns Nothing when the key does not exist, and then both layout submenus
        ' are disabled.
        MyRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaContratti\Layouts", True)
        If MyRegistry IsNot Nothing Then
            Dim subkeyNames() As String
            subkeyNames = MyRegistry.GetSubKeyNames()
            ' If the key exists but has no subkeys, both menus are disabled in the same way, so
            ' Apply and Delete are either both enabled or both disabled.
            If subkeyNames.Length > 0 Then
                MenuStripContrattiColonneLayoutApplica.Enabled = True
                MenuStripContrattiColonneLayoutElimina.Enabled = True

                '---------------------------------------------------------
                ' Caricamento delle sottochiavi del menuApplica 
                '---------------------------------------------------------
                MenuStripContrattiColonneLayoutApplica.DropDownItems.Clear()
                For Each NomeSubKey In subkeyNames
                    ' Add(String) returns a ToolStripItem, so it is cast to ToolStripMenuItem. No
                    ' Tag is set, so the item text, which equals the subkey name, is what
                    ' identifies the layout.
                    With CType(MenuStripContrattiColonneLayoutApplica.DropDownItems.Add(NomeSubKey), ToolStripMenuItem)
                        AddHandler .Click, AddressOf MenuLayoutApplica_Click

                    End With
                Next

                '---------------------------------------------------------
                ' Caricamento delle sottochiavi del menuElimina 
                '---------------------------------------------------------
                MenuStripContrattiColonneLayoutElimina.DropDownItems.Clear()
                ' The same subkey list fills the Delete submenu, so the two submenus always list
                ' the same layouts in the same order.
                For Each ComponenteNomeSubKey In subkeyNames
                    With CType(MenuStripContrattiColonneLayoutElimina.DropDownItems.Add(ComponenteNomeSubKey), ToolStripMenuItem)
                        AddHandler .Click, AddressOf MenuLayoutElimina_Click
                    End With
                Next
            Else
                MenuStripContrattiColonneLayoutApplica.Enabled = False
                MenuStripContrattiColonneLayoutElimina.Enabled = False
            End If
            ' The key is closed only on the path where it was opened, once both submenus have been
            ' filled or disabled.
            MyRegistry.Close()
        Else
            MenuStripContrattiColonneLayoutApplica.Enabled = False
            MenuStripContrattiColonneLayoutElimina.Enabled = False
        End If

    End Sub

End Class

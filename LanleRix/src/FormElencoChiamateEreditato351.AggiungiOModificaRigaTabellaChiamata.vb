' Fills the cells of one call-list grid row from a ticket object, one column block after another
' in a fixed order. Descriptive columns are resolved through lookup functions that receive
' NomeServer_internal, NomeDataBase_internal and ConnectionTimeOut_internal, a string buffer for
' the text, the ticket's organisation key and further keys. A True result paints the cell black
' with the normal icon, and False paints it red with a forbidden icon. Icons come from
' Icone_internal.ImageListDinamica, either at constants or at codes computed per ticket type,
' hardware, location or enterprise service. Plain fields are copied straight into Value, with
' DATA_DUMMY dates shown as empty text. The grid, both column tables, Icone_internal,
' ModuliComuni_internal and the connection fields must all be set before the first call.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.FunzioniTabelle
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.Forms.FormSetupChiamate
Imports LanleRix.ModuloFunzioniStringa

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

#Region "Metodi delegati pubblici"

    '-------------------------------------------------------------------------------
    Public Sub AggiungiOModificaRigaTabellaChiamata(ByVal NumeroRiga As Integer, _
                                                ByRef OggettoChiamataCorrente As OggettoChiamata350, _
                                                ByVal SwChiamateAperte As Boolean)

        ' Fills one grid row from OggettoChiamataCorrente. NumeroRiga is either the index of an
        ' existing row or -1 to append a new one. SwChiamateAperte picks which column table, open
        ' or closed tickets, decides whether a column is shown and what it is called. Only shown
        ' columns are written, so a column switched on later stays empty until the row is
        ' refreshed again. Rows are updated in place: any style, image or value that a block does
        ' not set explicitly keeps what the previous call left in that cell.
        Dim DescrizioneOrganizzazione As String
        ' Holds the contract text for the contract block only. It is cleared at the start of that
        ' block, but a GUID_NULLO contract blanks the cell directly, so the buffer reaches
        ' LeggiDescrizioneContratto350 only when the ticket carries a contract key.
        Dim DescrizioneContratto As String
        ' Holds the supplier text. It is filled only when SIDFornitoreSupporto differs from
        ' GUID_NULLO. The same supplier key is also passed to the contract, priority and coverage
        ' lookups, so all four columns depend on it.
        Dim DescrizioneFornitore As String
        ' Priority text. The local name has no accent, while the ticket property SIDPriorità and
        ' the lookup LeggiDescrizionePriorità350 carry one, so a search for priority handling
        ' needs both spellings.
        Dim DescrizionePriorita As String
        ' Coverage text, read only by the coverage block. It is cleared there before use, even on
        ' the GUID_NULLO path where no lookup reads it.
        Dim DescrizioneCopertura As String
        ' DescrizioneFlag is the single buffer for all three reason-code lookups. Each flag block
        ' clears it before its call, so one flag's text never appears under another.
        Dim DescrizioneFlag As String
        ' Declared once for the whole call, so the ticket-type code block and the description
        ' block read and write the same string in turn. Moving either block, or dropping the clear
        ' before either lookup, lets one column's text appear in the other.
        Dim DescrizioneTipoChiamata As String
        ' Filled only in the enterprise-service branch of the object description block. Hardware
        ' and location tickets never touch it, and it is cleared right before its lookup, so its
        ' starting value of Nothing never reaches a cell.
        Dim DescrizioneServizioEnterprise As String
        ' The three problem-type buffers are separate variables, one per column, and each is
        ' cleared before its own call, so a failed lookup in one problem-type block cannot leave
        ' text behind for the next.
        Dim DescriteTipoProblema1 As String
        Dim DescriteTipoProblema2 As String
        Dim DescriteTipoProblema3 As String
        ' Support group text. Its lookup receives both support group type keys besides the group
        ' key, so this column reflects the combination of group and types, while the two type
        ' columns further down are looked up independently.
        Dim DescrizioneGruppoSupporto As String
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim DescrizioneTipoGruppoSupporto2 As String
        ' Read only when DataAssegnazioneCorrente is set, because the operator-name block is
        ' skipped otherwise. In that case it keeps its default Nothing and is never used.
        Dim DescrizioneOperatoreAssegnato As String
        ' Each solution-type buffer is trimmed before its emptiness test, so a description made
        ' only of spaces counts as blank and removes the icon, while the untrimmed text is still
        ' written to the cell.
        Dim DescriteTipoSoluzione1 As String
        Dim DescriteTipoSoluzione2 As String
        Dim DescriteTipoSoluzione3 As String
        ' Computed once in the state block and read only there. It comes from
        ' ModuliComuni_internal.StatusChiamataDescrizione350 with ", " and False as its last two
        ' arguments, and the text is used unchanged in every branch.
        Dim DescriteStatoChiamata As String

        '----------------------------------
        If SwRichiestaChiusuraForm_internal Then Exit Sub

        ' Only -1 appends a row. Any other negative number falls through to the range check below
        ' and writes nothing.
        If NumeroRiga = -1 Then
            ' Rows.Add returns the index of the row it created, so from here on NumeroRiga points
            ' at the new row for every block.
            NumeroRiga = GrigliaDatiVB.Rows.Add()
            ' The Tag holds organisation, ticket type, reference year and ticket number, which
            ' together identify the ticket behind the row. It is set only when the row is created.
            ' A refresh of an existing row leaves the Tag as it was, so callers must pass the
            ' index of the row that already belongs to this ticket.
            GrigliaDatiVB.Rows(NumeroRiga).Tag = New PuntatoreOggettoTicket(OggettoChiamataCorrente.SIDOrganizzazione, _
                                                                            OggettoChiamataCorrente.SIDTipoChiamata, _
                                                                            OggettoChiamataCorrente.AnnoRiferimento,
                                                                            OggettoChiamataCorrente.NumeroChiamata)
        End If

        ' A new row always passes this check. An existing index must lie in 0 to Rows.Count - 1,
        ' otherwise nothing is written. Both comparisons are evaluated because And does not
        ' short-circuit, and neither can throw.
        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then

            '-------------------------------------------------------
            ' aggiorna organizzazione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                ' Every block tests its column the same way. And binds tighter than Or, so the
                ' test reads as (open list and column shown in the open table) or (closed list and
                ' column shown in the closed table). And and Or always evaluate both sides, so
                ' both TabellaChiamateAperte_internal and TabellaChiamateChiuse_internal must hold
                ' an entry for every IndiceColonnaTabellaChiamate value, even when only one list
                ' is in use. An entry that cannot be read throws before its flag is ever checked.
                Dim Cella As DataGridViewImageAndTextCell

                ' The branch only decides which column table supplies the grid column name. Both
                ' tables are read with the same IndiceColonnaTabellaChiamate value, so a logical
                ' column can be bound to different grid column names in the open and closed lists.
                ' Each name must exist in the grid whenever its list is in use.
                If SwChiamateAperte Then
                    ' The column is found by name. If no column carries that name, Columns returns
                    ' Nothing and reading Index throws. The cast then requires the column to hold
                    ' DataGridViewImageAndTextCell cells, or it throws InvalidCastException.
                    Cella = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga), DataGridViewImageAndTextCell)
                Else
                    ' Closed-list counterpart of the lookup above. The closed table must also name
                    ' a column whose cells are DataGridViewImageAndTextCell, or the same cast
                    ' fails when a closed list is filled.
                    Cella = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga), DataGridViewImageAndTextCell)
                End If
                ' True gives black text with the normal organisation icon, and False gives red
                ' text with the forbidden icon. Colour is set in both branches, so a row that
                ' becomes valid on refresh turns black again.
                If LeggiDescrizioneOrganizzazione(NomeServer_internal,
                                                  NomeDataBase_internal,
                                                  ConnectionTimeOut_internal,
                                                  DescrizioneOrganizzazione,
                                                  OggettoChiamataCorrente.SIDOrganizzazione) Then
                    ' Trace for a valid organisation: the lookup returns True, the text turns
                    ' black, the normal organisation icon is set, and the name the lookup left in
                    ' DescrizioneOrganizzazione is shown.
                    Cella.Style.ForeColor = Color.Black
                    ' Both organisation icons are taken from ImageListDinamica through constants
                    ' on Icone_internal, so that image list must already hold them when the first
                    ' row is filled.
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                Else
                    ' Red text is how every lookup block in this method marks a key the lookup
                    ' could not resolve. The organisation block sets it without any further test
                    ' on the returned text.
                    Cella.Style.ForeColor = Color.Red
                    ' The forbidden icon replaces the normal one, so a row whose organisation
                    ' stopped resolving no longer looks valid after a refresh.
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
                ' The text is written after the branch, so whatever the lookup returned is shown
                ' even when it failed.
                Cella.Testo = DescrizioneOrganizzazione
            End If

            '-------------------------------------------------------
            ' aggiorna anno riferimento
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Then
                ' Plain cells get only a Value and no style, so these columns keep the grid's
                ' default look.
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    ' Most blocks from here on pass the column name through UCase before the
                    ' lookup. The column must be found under that upper-case form.
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
                End If
                ' Year and number are also part of the row Tag. Changing what is shown here does
                ' not change how the row is identified.
                Cella.Value = OggettoChiamataCorrente.AnnoRiferimento
            End If

            '-------------------------------------------------------
            ' aggiorna numero chiamata
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Then
                ' Each block declares its own Cella inside its If, so the variable can be a
                ' DataGridViewCell in one block and a DataGridViewImageAndTextCell in the next
                ' without the declarations clashing.
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                End If
                ' The ticket number is written as stored, with no placeholder check, trimming or
                ' formatting. Its display format comes only from the column.
                Cella.Value = OggettoChiamataCorrente.NumeroChiamata
            End If

            '-------------------------------------------------------
            ' aggiorna data apertura
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)
                End If
                ' DATA_DUMMY marks a date that is not set. The cell then holds an empty String
                ' instead of a Date, so code that reads Value back or sorts this column meets both
                ' types.
                If OggettoChiamataCorrente.DataApertura <> DATA_DUMMY Then
                    ' Dates are compared with DATA_DUMMY by value, so only that exact placeholder
                    ' counts as unset and any other date, however old, is shown. A real date goes
                    ' into Value as a Date object, and the column's cell style decides whether it
                    ' shows date only or date and time.
                    Cella.Value = OggettoChiamataCorrente.DataApertura
                Else
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna operatore inserimento
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Then
                ' Login columns are image-and-text cells: the login text goes into Testo and the
                ' operator icon into Immagine, so these columns must be created as
                ' DataGridViewImageAndTextColumn.
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    ' Assigning a DataGridViewCell to a DataGridViewImageAndTextCell variable
                    ' without CType compiles only under Option Strict Off. At run time it throws
                    ' if the column holds another cell type. Every image-and-text block below
                    ' depends on this.
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga)
                End If
                ' The login is shown exactly as stored, without trimming. The operator icon is
                ' added only when the trimmed login is not blank. A blank login leaves whatever
                ' image the cell already had.
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreApertura
                ' Worked case: a login of three spaces is shown as three spaces, Trim reduces it
                ' to an empty string, and the icon assignment is skipped.
                If Trim(OggettoChiamataCorrente.LoginOperatoreApertura) <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna prossima scadenza
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Then
                ' The deadline cell is a plain cell, yet its Style is changed below. Cell-level
                ' Style overrides apply only to this cell, so each row carries its own deadline
                ' colour and font.
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)
                End If
                ' Only a real deadline is compared with the alarm limit. An unset one shows "---"
                ' in the default look.
                If OggettoChiamataCorrente.DataProssimaScadenza <> DATA_DUMMY Then
                    ' Past the placeholder test the deadline is known to be a real date, so the
                    ' alarm comparison below never runs against DATA_DUMMY.
                    Cella.Value = OggettoChiamataCorrente.DataProssimaScadenza
                    ' AllarmeChiamate is added as minutes to the current time to build the alarm
                    ' limit. With AllarmeChiamate = 30 at 10:00 the limit is 10:30. A deadline of
                    ' 10:45 stays regular black, while one of 10:20, or any deadline already past,
                    ' turns bold red. A deadline exactly at 10:30 counts as not alarmed because
                    ' the test is >=.
                    If OggettoChiamataCorrente.DataProssimaScadenza >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, Date.Now()) Then
                        ' FontStyle.Regular is zero, so Or-ing it keeps the grid font's own style.
                        ' The font must still be rebuilt here so a row that turned bold on an
                        ' earlier call goes back to normal.
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' Outside the alarm window the text is black. Colour and font are set
                        ' together, so the cell always ends up in exactly one of the two looks.
                        Cella.Style.ForeColor = Color.Black
                    Else
                        ' Or-ing Bold adds bold on top of whatever style the grid font already
                        ' has.
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' A negative AllarmeChiamate moves the limit into the past. With -15 at
                        ' 10:00 the limit is 09:45, so a deadline of 09:50 stays black even though
                        ' it has passed, and only 09:44 or earlier turns red. With 0 the limit is
                        ' the current time itself.
                        Cella.Style.ForeColor = Color.Red
                    End If
                Else
                    ' Both font and colour are reset because a refreshed row may have been painted
                    ' bold red on an earlier call.
                    Cella.Value = "---"
                    ' The font is rebuilt from the grid font on this path too, so a new Font
                    ' object is created on every call that reaches this assignment, as on the two
                    ' alarm paths.
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Cella.Style.ForeColor = Color.Black
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna stato chiamata corrente
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Then
                ' The state column is a plain cell, so the state is shown as text with colour and
                ' weight only, and no icon is set.
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                End If
                ' The description is computed once before the Select, so every branch shows the
                ' same text and the branches differ only in font and colour.
                DescriteStatoChiamata = ModuliComuni_internal.StatusChiamataDescrizione350(OggettoChiamataCorrente.StatoChiamata, ", ", False)
                ' Administratively suspended (011's StatusChiamata has no disabled, out-of-warranty,
                ' closing-soon or reopen states) shows bold red, cancelled regular red. Any other
                ' state shows regular black. Every branch sets both font and colour, so a state
                ' change on refresh clears the previous look.
                Select Case OggettoChiamataCorrente.StatoChiamata
                    ' Example: an administratively suspended ticket shows its description in bold
                    ' red. When a later refresh passes another state, Case Else turns the same
                    ' cell back to regular black.
                    Case StatusChiamata.APERTA_SOSPESA_AMMINISTRATIVAMENTE
                        Cella.Value = DescriteStatoChiamata
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        Cella.Style.ForeColor = Color.Red

                    ' Cancelled tickets are red but not bold, which keeps them distinct from the
                    ' suspended state in the same column.
                    Case StatusChiamata.ANNULLATA
                        Cella.Value = DescriteStatoChiamata
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Cella.Style.ForeColor = Color.Red

                    ' Every state value not named above falls here and gets the neutral regular
                    ' black look.
                    Case Else
                        Cella.Value = DescriteStatoChiamata
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Cella.Style.ForeColor = Color.Black
                End Select
            End If

            '------------------------------------------------------------------
            ' aggiorna gruppo supporto
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
                ' The support group uses an image-and-text cell with the same black-or-red scheme
                ' as the organisation.
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                End If
                ' A declared String starts as Nothing. Clearing it here makes the cell text an
                ' empty string when the lookup does not assign it.
                DescrizioneGruppoSupporto = ""
                ' The support group is read together with both support group types stored on the
                ' ticket, so the description depends on that whole combination.
                If LeggiDescrizioneGruppoSupporto350(NomeServer_internal,
                                                     NomeDataBase_internal,
                                                     ConnectionTimeOut_internal,
                                                     DescrizioneGruppoSupporto,
                                                     OggettoChiamataCorrente.SIDOrganizzazione,
                                                     OggettoChiamataCorrente.SIDTipoGruppoSupporto1,
                                                     OggettoChiamataCorrente.SIDTipoGruppoSupporto2,
                                                     OggettoChiamataCorrente.SIDGruppoSupporto) Then
                    ' The lookup's Boolean alone decides the look here. A True result with an
                    ' empty description still gets black text and the group icon, unlike the
                    ' suspension, location and solution blocks.
                    Cella.Style.ForeColor = Color.Black
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    Cella.Style.ForeColor = Color.Red
                    ' On failure the text shown is whatever the lookup left in the buffer, which
                    ' is the empty string set before the call if the lookup did not write it.
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
                Cella.Testo = DescrizioneGruppoSupporto
                ' The font is reset on every pass through this block, whatever the lookup
                ' returned, so the cell's weight never depends on an earlier call.
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '-------------------------------------------------------
            ' aggiorna data prima assegnazione 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                ' Same empty-date rule as the opening date.
                If OggettoChiamataCorrente.DataPrimaAssegnazione <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataPrimaAssegnazione
                Else
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna operatore assegnatore
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Then
                ' The assigner login is handled like the opening operator: untrimmed text, and an
                ' icon only for a non-blank login.
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreAssegnazione
                If Trim(OggettoChiamataCorrente.LoginOperatoreAssegnazione) <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna operatore assegnato
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
                End If
                ' The assigned login is shown untrimmed, like the two login columns before it.
                ' Only the later login columns trim their text.
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreAssegnato
                ' Here .Trim is called on the property itself, so LoginOperatoreAssegnato must not
                ' be Nothing. The Trim function used in the two operator blocks above returns an
                ' empty string for Nothing.
                If OggettoChiamataCorrente.LoginOperatoreAssegnato.Trim <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna nome operatore assegnato
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna Then
                ' Without a current assignment date the operator-name cell is not touched at all,
                ' so a refreshed row keeps whatever that cell showed before.
                If OggettoChiamataCorrente.DataAssegnazioneCorrente <> DATA_DUMMY Then
                    ' Example: a ticket never assigned has DataAssegnazioneCorrente equal to
                    ' DATA_DUMMY, so on a new row this column stays blank even though it is shown.
                    Dim Cella As DataGridViewImageAndTextCell

                    If SwChiamateAperte Then
                        ' The cell is resolved only inside the date test, so when no assignment
                        ' date exists the grid is not searched for this column at all.
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
                    Else
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
                    End If
                    DescrizioneOperatoreAssegnato = ""
                    ' The name is read by organisation, reference year and ticket number, not from
                    ' LoginOperatoreAssegnato. This column and the assigned-login column therefore
                    ' come from different sources.
                    If LeggiDescrizioneOperatoreAssegnato(NomeServer_internal,
                                                          NomeDataBase_internal,
                                                          ConnectionTimeOut_internal,
                                                          DescrizioneOperatoreAssegnato,
                                                          OggettoChiamataCorrente.SIDOrganizzazione,
                                                          OggettoChiamataCorrente.AnnoRiferimento,
                                                          OggettoChiamataCorrente.NumeroChiamata) Then
                        ' Success gives black and the ordinary operator icon, the same image used
                        ' by all the login columns.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
                    Else
                        ' Failure gives red and IMMAGINE_OPERATORE_VIETATO. The text is still
                        ' written after the branch, from whatever the buffer holds.
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    End If
                    Cella.Testo = DescrizioneOperatoreAssegnato
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna data sospensione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                End If
                ' With no else branch, an unset suspension date leaves the cell untouched: blank
                ' on a new row, or the earlier value on a refreshed one.
                If OggettoChiamataCorrente.DataSospensione <> DATA_DUMMY Then
                    ' If a refresh passes DATA_DUMMY for a row that earlier showed a suspension
                    ' date, that earlier date stays visible. The opening date, by contrast, is
                    ' replaced by an empty string.
                    Cella.Value = OggettoChiamataCorrente.DataSospensione
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna login operatore sospensione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                End If
                ' The cell shows the trimmed login, and the same trimmed value decides whether the
                ' icon is set.
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreSospensione.Trim
                ' Example: a stored login of "abc  " shows as "abc". Because .Trim is called on
                ' the property, LoginOperatoreSospensione must not be Nothing.
                If OggettoChiamataCorrente.LoginOperatoreSospensione.Trim <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna descrizione sospensione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna Then
                ' The suspension description is refreshed only while a suspension date is set.
                If OggettoChiamataCorrente.DataSospensione <> DATA_DUMMY Then
                    Dim Cella As DataGridViewImageAndTextCell

                    If SwChiamateAperte Then
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    Else
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' DescrizioneOrganizzazione is reused here as the buffer for the suspension
                    ' description. Clearing it is required: otherwise, if the lookup leaves the
                    ' argument unset, the organisation name written by the first block would show
                    ' in this cell.
                    DescrizioneOrganizzazione = ""
                    ' Keyed by organisation and SIDSospensione. SIDSospensione is read only when a
                    ' suspension date is set, so its value is ignored for tickets without one.
                    If LeggiDescrizioneSospensione(NomeServer_internal,
                                                   NomeDataBase_internal,
                                                   ConnectionTimeOut_internal,
                                                   DescrizioneOrganizzazione,
                                                   OggettoChiamataCorrente.SIDOrganizzazione,
                                                   OggettoChiamataCorrente.SIDSospensione) Then
                        ' A successful lookup with an empty description sets neither colour nor
                        ' the suspension icon. Only a non-empty text gets black and the icon.
                        If DescrizioneOrganizzazione <> "" Then
                            ' This emptiness test does not trim, unlike the location and solution
                            ' blocks, so a description made only of spaces still gets black and
                            ' the suspension icon.
                            Cella.Style.ForeColor = Color.Black
                            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
                        Else
                            ' Example: a row shown red on an earlier refresh, whose lookup now
                            ' succeeds with empty text, keeps its red styling with no icon and no
                            ' text.
                            Cella.Immagine = Nothing
                        End If
                    Else
                        ' Failure gives red and the forbidden suspension icon, regardless of what
                        ' the buffer holds.
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                    End If
                    ' Written on every path reached here, so a failed lookup that writes nothing
                    ' leaves the cell with empty text beside the red icon.
                    Cella.Testo = DescrizioneOrganizzazione
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna data chiusura
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                End If
                ' As for the suspension date, an unset closing date leaves the cell as it was.
                If OggettoChiamataCorrente.DataChiusura <> DATA_DUMMY Then
                    ' A DATA_DUMMY closing date keeps the earlier value, unlike the cancellation
                    ' and evaluation dates, which are cleared to an empty string.
                    Cella.Value = OggettoChiamataCorrente.DataChiusura
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna 'operatore chiusura'
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                End If
                ' .Trim is called on the property, so LoginOperatoreChiusura must not be Nothing.
                ' The trimmed login is both shown and tested.
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreChiusura.Trim
                If OggettoChiamataCorrente.LoginOperatoreChiusura.Trim <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna nome contratto
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)
                End If
                ' Cleared even on the GUID_NULLO path, where the buffer is then not read.
                DescrizioneContratto = ""
                ' GUID_NULLO means the ticket has no contract. The cell is cleared without a
                ' database call, and its colour and font stay as they were.
                If OggettoChiamataCorrente.SIDContratto = GUID_NULLO Then
                    ' Example: a row refreshed after its contract key became GUID_NULLO loses icon
                    ' and text here, but if it was red before it stays red over an empty cell.
                    Cella.Immagine = Nothing
                    Cella.Testo = ""
                Else
                    ' All three keys go to the lookup, so the result may depend on the
                    ' organisation and supplier as well as on SIDContratto.
                    If LeggiDescrizioneContratto350(NomeServer_internal,
                                                    NomeDataBase_internal,
                                                    ConnectionTimeOut_internal,
                                                    DescrizioneContratto,
                                                    OggettoChiamataCorrente.SIDOrganizzazione,
                                                    OggettoChiamataCorrente.SIDFornitoreSupporto,
                                                    OggettoChiamataCorrente.SIDContratto) Then
                        ' Black and the contract icon on success, with no check for an empty
                        ' description.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                    Else
                        ' Red and the forbidden contract icon on failure.
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    End If
                    ' The text is written after both branches, so on failure the cell shows the
                    ' buffer, which is empty unless the lookup wrote into it.
                    Cella.Testo = DescrizioneContratto
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '------------------------------------------------------------------
            ' aggiorna nome priorita
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)
                End If
                DescrizionePriorita = ""
                ' Priority uses the same no-key shortcut as the contract: GUID_NULLO blanks icon
                ' and text without a database call and leaves colour and font alone.
                If OggettoChiamataCorrente.SIDPriorità = GUID_NULLO Then
                    Cella.Immagine = Nothing
                    Cella.Testo = ""
                Else
                    ' Priority is resolved within organisation, supplier and contract. A ticket
                    ' with a priority but no contract still reaches this call with SIDContratto
                    ' set to GUID_NULLO.
                    If LeggiDescrizionePriorità350(NomeServer_internal,
                                                   NomeDataBase_internal,
                                                   ConnectionTimeOut_internal,
                                                   DescrizionePriorita,
                                                   OggettoChiamataCorrente.SIDOrganizzazione,
                                                   OggettoChiamataCorrente.SIDFornitoreSupporto,
                                                   OggettoChiamataCorrente.SIDContratto,
                                                   OggettoChiamataCorrente.SIDPriorità) Then
                        ' Success gives black and the priority icon, with no blank-text check.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                    Else
                        ' Failure gives red and the forbidden priority icon.
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    End If
                    Cella.Testo = DescrizionePriorita
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '------------------------------------------------------------------
            ' aggiorna nome copertura
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)
                End If
                DescrizioneCopertura = ""
                ' Coverage follows the priority pattern: no database call for GUID_NULLO,
                ' otherwise a lookup scoped by organisation, supplier and contract.
                If OggettoChiamataCorrente.SIDCopertura = GUID_NULLO Then
                    Cella.Immagine = Nothing
                    Cella.Testo = ""
                Else
                    ' SIDCopertura is the last argument, after the organisation, supplier and
                    ' contract keys shared with the priority lookup.
                    If LeggiDescrizioneCopertura350(NomeServer_internal,
                                                    NomeDataBase_internal,
                                                    ConnectionTimeOut_internal,
                                                    DescrizioneCopertura,
                                                    OggettoChiamataCorrente.SIDOrganizzazione,
                                                    OggettoChiamataCorrente.SIDFornitoreSupporto,
                                                    OggettoChiamataCorrente.SIDContratto,
                                                    OggettoChiamataCorrente.SIDCopertura) Then
                        ' Black with the coverage icon on success, red with
                        ' IMMAGINE_COPERTURA_VIETATA on failure, and no blank-text check in either
                        ' case.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                    Else
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    End If
                    Cella.Testo = DescrizioneCopertura
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '------------------------------------------------------------------
            ' aggiorna nome ReasonCode1
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna Then
                ' GUID_SISTEMA means no lookup and no change to the cell. Any other value goes to
                ' the database.
                If OggettoChiamataCorrente.SIDFlag1 <> GUID_SISTEMA Then
                    ' The cell is resolved only after the GUID_SISTEMA test, so for a system flag
                    ' the grid is not searched for this column at all.
                    Dim Cella As DataGridViewImageAndTextCell

                    If SwChiamateAperte Then
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga)
                    Else
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga)
                    End If
                    DescrizioneFlag = ""
                    ' Keyed by organisation and SIDFlag1. The three reason-code blocks share the
                    ' IMMAGINE_FLAG and IMMAGINE_FLAG_VIETATO icons, so only the column tells them
                    ' apart.
                    If LeggiDescrizioneFlag1(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             DescrizioneFlag,
                                             OggettoChiamataCorrente.SIDOrganizzazione,
                                             OggettoChiamataCorrente.SIDFlag1) Then
                        ' Success gives black and the common flag icon, even when the description
                        ' is empty.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                    Else
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    End If
                    Cella.Testo = DescrizioneFlag
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna NoteReasonCode1
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
                End If
                ' The cell shows the normalised, trimmed note. The original note goes into the
                ' tooltip only when normalisation changed the text, so a note that passes through
                ' unchanged gets no tooltip and any earlier tooltip is cleared. Value is an Object
                ' here, so the comparison is late-bound, which Option Strict Off allows.
                Cella.Value = NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag1.Trim)
                If Cella.Value <> OggettoChiamataCorrente.NoteFlag1.Trim Then
                    ' The tooltip keeps NoteFlag1 untrimmed, so leading and trailing spaces of the
                    ' stored note appear there.
                    Cella.ToolTipText = OggettoChiamataCorrente.NoteFlag1
                Else
                    ' Clearing matters on refresh: a note that needed normalisation on an earlier
                    ' call but not now loses its old tooltip.
                    Cella.ToolTipText = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna NomeReasonCode2
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna Then
                ' Same GUID_SISTEMA rule as the first reason code: a system value skips the lookup
                ' and leaves this cell untouched.
                If OggettoChiamataCorrente.SIDFlag2 <> GUID_SISTEMA Then
                    Dim Cella As DataGridViewImageAndTextCell

                    If SwChiamateAperte Then
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga)
                    Else
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' DescrizioneFlag still holds the first reason-code text at this point.
                    ' Clearing it keeps that text out of the second column.
                    DescrizioneFlag = ""
                    ' Keyed by organisation and SIDFlag2, with the look decided by the lookup's
                    ' Boolean alone.
                    If LeggiDescrizioneFlag2(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             DescrizioneFlag,
                                             OggettoChiamataCorrente.SIDOrganizzazione,
                                             OggettoChiamataCorrente.SIDFlag2) Then
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                    Else
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    End If
                    Cella.Testo = DescrizioneFlag
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna NoteReasonCode2
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
                End If
                ' .Trim is called on NoteFlag2 before normalisation, so the property must not be
                ' Nothing.
                Cella.Value = NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag2.Trim)
                If Cella.Value <> OggettoChiamataCorrente.NoteFlag2.Trim Then
                    ' The tooltip holds the untrimmed original, as for the first reason code.
                    Cella.ToolTipText = OggettoChiamataCorrente.NoteFlag2
                Else
                    Cella.ToolTipText = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna NomeReasonCode3
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna Then
                ' The third reason code is skipped for GUID_SISTEMA like the other two.
                If OggettoChiamataCorrente.SIDFlag3 <> GUID_SISTEMA Then
                    Dim Cella As DataGridViewImageAndTextCell

                    If SwChiamateAperte Then
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga)
                    Else
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' DescrizioneFlag still holds the second reason-code text at this point, so it
                    ' is cleared before the third lookup.
                    DescrizioneFlag = ""
                    ' Keyed by organisation and SIDFlag3.
                    If LeggiDescrizioneFlag3(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             DescrizioneFlag,
                                             OggettoChiamataCorrente.SIDOrganizzazione,
                                             OggettoChiamataCorrente.SIDFlag3) Then
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                    Else
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    End If
                    Cella.Testo = DescrizioneFlag
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna NoteReasonCode3
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
                End If
                ' NoteFlag3 must not be Nothing, because .Trim runs on it in every statement of
                ' this block.
                Cella.Value = NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag3.Trim)
                If Cella.Value <> OggettoChiamataCorrente.NoteFlag3.Trim Then
                    ' This tooltip shows the trimmed note, while the first two reason-code note
                    ' columns show it untrimmed.
                    Cella.ToolTipText = OggettoChiamataCorrente.NoteFlag3.Trim
                Else
                    ' The tooltip is emptied when normalisation left the trimmed note unchanged.
                    Cella.ToolTipText = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna durata sospensione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    ' This column is looked up by the name as stored, without UCase, like the
                    ' organisation and object-type columns.
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).NomeColonna).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).NomeColonna).Index, NumeroRiga)
                End If
                ' The total is written as stored. Any unit or formatting comes from the column's
                ' own style.
                Cella.Value = OggettoChiamataCorrente.TempoSospensioneTotale
            End If

            '-------------------------------------------------------
            ' aggiorna codice del tipo chiamata
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).SwMostraColonna Then
                    ' There is no empty-key or system-key shortcut here: whenever the column is
                    ' shown, the code lookup runs.
                    Dim Cella As DataGridViewImageAndTextCell

                    If SwChiamateAperte Then
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    Else
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' DescrizioneTipoChiamata is shared by the code and description blocks. This
                    ' block writes the code, and the next block reads the description into the
                    ' same variable.
                    DescrizioneTipoChiamata = ""
                    ' Reads the ticket-type code, not its description, for this organisation and
                    ' SIDTipoChiamata, the same ticket-type key stored in the row Tag.
                    If LeggiCodiceTipoChiamata(NomeServer_internal,
                                               NomeDataBase_internal,
                                               ConnectionTimeOut_internal,
                                               DescrizioneTipoChiamata,
                                               OggettoChiamataCorrente.SIDOrganizzazione,
                                               OggettoChiamataCorrente.SIDTipoChiamata) Then
                        ' A successful but empty code removes the icon and leaves the colour as it
                        ' was. This test does not trim.
                        If DescrizioneTipoChiamata <> "" Then
                            ' A non-empty code gives black and an icon computed per organisation
                            ' and ticket type.
                            Cella.Style.ForeColor = Color.Black
                            ' The icon is taken from the dynamic icon list at the code returned
                            ' for this organisation and ticket type. The forbidden case uses the
                            ' fixed icon list instead.
                            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer_internal,
                                                                                                                                                           NomeDataBase_internal,
                                                                                                                                                           OggettoChiamataCorrente.SIDOrganizzazione,
                                                                                                                                                           OggettoChiamataCorrente.SIDTipoChiamata))
                        Else
                            Cella.Immagine = Nothing
                        End If
                    Else
                        ' Failure gives red and the constant forbidden ticket-type icon rather
                        ' than a computed one.
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
                    End If
                    Cella.Testo = DescrizioneTipoChiamata
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '-------------------------------------------------------
            ' aggiorna descrizione del tipo chiamata
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).SwMostraColonna Then
                    Dim Cella As DataGridViewImageAndTextCell

                    If SwChiamateAperte Then
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    Else
                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' DescrizioneTipoChiamata still holds the code read by the block above. It
                    ' must be cleared so the description cell never shows the code.
                    DescrizioneTipoChiamata = ""
                    ' Same organisation and ticket-type keys as the code lookup, but the
                    ' description is read. On success the icon is computed the same way, so the
                    ' code and description columns show the same image for a ticket.
                    If LeggiDescrizioneTipoChiamata(NomeServer_internal,
                                                    NomeDataBase_internal,
                                                    ConnectionTimeOut_internal,
                                                    DescrizioneTipoChiamata,
                                                    OggettoChiamataCorrente.SIDOrganizzazione,
                                                    OggettoChiamataCorrente.SIDTipoChiamata) Then
                        ' An empty description on success removes the icon and leaves the colour
                        ' unchanged, as in the code block.
                        If DescrizioneTipoChiamata <> "" Then
                            Cella.Style.ForeColor = Color.Black
                            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer_internal,
                                                                                                                                                           NomeDataBase_internal,
                                                                                                                                                           OggettoChiamataCorrente.SIDOrganizzazione,
                                                                                                                                                           OggettoChiamataCorrente.SIDTipoChiamata))
                        Else
                            Cella.Immagine = Nothing
                        End If
                    Else
                        Cella.Style.ForeColor = Color.Red
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
                    End If
                    Cella.Testo = DescrizioneTipoChiamata
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '-------------------------------------------------------
            ' aggiorna data assegnazione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataAssegnazioneCorrente <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataAssegnazioneCorrente
                Else
                    ' Empty string when unset, unlike the suspension and closing dates, which keep
                    ' their old value.
                    Cella.Value = ""
                End If
            End If

            '----------------------------------------------------
            ' colonna (piccola) per indicare il tipo di oggetto 
            '-----------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).SwMostraColonna Or _
            Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).SwMostraColonna Then
                Dim Cella As DataGridViewCell
                If SwChiamateAperte Then
                    ' This column receives an Image resource as its value, so it must be an image
                    ' column. Object types other than the three handled leave the previous image
                    ' in place.
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).NomeColonna).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).NomeColonna).Index, NumeroRiga)
                End If
                ' Each object type maps to one project image resource. The match is on TipoOggetto
                ' alone, so the image does not depend on the object key.
                Select Case OggettoChiamataCorrente.TipoOggetto
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        ' Value receives the resource image itself, so the cell holds an Image
                        ' object rather than text.
                        Cella.Value = My.Resources.Oggetto_hardware

                    Case TipoOggettoChiamata.POSTAZIONE
                        Cella.Value = My.Resources.Postazione

                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        Cella.Value = My.Resources.Servizio_enterprise
                End Select
            End If

            '-------------------------------------------------------
            ' aggiorna descrizione oggetto
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).NomeColonna)).Index, NumeroRiga)
                End If

                ' Three object types are handled, each with its own text source and icon helper.
                ' Only the location and enterprise-service branches reset the font.
                Select Case OggettoChiamataCorrente.TipoOggetto
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        ' A False result only turns the text red. The icon and text below are set
                        ' in both cases.
                        If Not Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal,
                                                                                            NomeDataBase_internal,
                                                                                            OggettoChiamataCorrente.SIDOrganizzazione,
                                                                                            OggettoChiamataCorrente.SIDOggetto) Then
                            ' On a False result only the colour changes. The icon below is
                            ' computed the same way on both paths, and no forbidden hardware icon
                            ' is used.
                            Cella.Style.ForeColor = Color.Red
                        Else
                            Cella.Style.ForeColor = Color.Black
                        End If
                        ' The hardware icon code is computed from the organisation and SIDOggetto,
                        ' the same pair passed to GeneraStringaEstesaDescrizioneOggettoHardware.
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal,
                                                                                                                                               NomeDataBase_internal,
                                                                                                                                               OggettoChiamataCorrente.SIDOrganizzazione,
                                                                                                                                               OggettoChiamataCorrente.SIDOggetto))
                        ' The text comes from Icone_internal.StringaHardwareCorrente, not from an
                        ' argument of the call above. It must therefore stay after
                        ' GeneraStringaEstesaDescrizioneOggettoHardware has run for this object.
                        ' The hardware branch never sets the font, so the cell keeps whatever font
                        ' it had before.
                        Cella.Testo = Icone_internal.StringaHardwareCorrente

                    Case TipoOggettoChiamata.POSTAZIONE
                        '-------------------------------------------------------
                        ' aggiorna descrizione postazione
                        '-------------------------------------------------------
                        DescrizioneOrganizzazione = ""
                        ' The fourth argument here is a constant. The contact-location block
                        ' passes a variable in the same position and reads it afterwards to choose
                        ' its icon. Here the icon is chosen from the organisation and location key
                        ' instead.
                        If LeggiDescrizionePostazione350(NomeServer_internal,
                                                         NomeDataBase_internal,
                                                         ConnectionTimeOut_internal,
                                                         GUID_NULLO,
                                                         DescrizioneOrganizzazione,
                                                         OggettoChiamataCorrente.SIDOrganizzazione,
                                                         OggettoChiamataCorrente.SIDOggetto) Then
                            ' Only a non-blank description gets black text and an icon. A blank
                            ' one changes neither the colour nor the icon selection.
                            If DescrizioneOrganizzazione.Trim <> "" Then
                                ' A non-blank description gives black and an icon computed per
                                ' organisation and location key.
                                Cella.Style.ForeColor = Color.Black
                                ' CodiceIconaDinamicaPerSIDPostazione is the only icon helper in
                                ' this method that also receives VersioneDataBase_internal.
                                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDPostazione(NomeServer_internal,
                                                                                                                                                           NomeDataBase_internal,
                                                                                                                                                           VersioneDataBase_internal,
                                                                                                                                                           OggettoChiamataCorrente.SIDOrganizzazione,
                                                                                                                                                           OggettoChiamataCorrente.SIDOggetto))
                            Else
                                ' A blank description on success removes the icon, and the colour
                                ' keeps its earlier value.
                                Cella.Immagine = Nothing
                            End If
                        Else
                            ' Failure gives red and the forbidden location icon, the same image
                            ' the contact-location column uses.
                            Cella.Style.ForeColor = Color.Red
                            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                        End If
                        ' The text is written on all three outcomes. On failure it is empty unless
                        ' the lookup filled the buffer.
                        Cella.Testo = DescrizioneOrganizzazione
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        '-------------------------------------------------------
                        ' aggiorna descrizione servizio enterprise
                        '-------------------------------------------------------
                        DescrizioneServizioEnterprise = ""
                        ' Enterprise services have no blank-text check: any True result gives
                        ' black and the computed icon, even for an empty description.
                        If LeggiDescrizioneServizioEnterprise302(NomeServer_internal,
                                                                 NomeDataBase_internal,
                                                                 ConnectionTimeOut_internal,
                                                                 DescrizioneServizioEnterprise,
                                                                 OggettoChiamataCorrente.SIDOrganizzazione,
                                                                 OggettoChiamataCorrente.SIDOggetto) Then
                            Cella.Style.ForeColor = Color.Black
                            ' The icon code is computed from the organisation and SIDOggetto, the
                            ' same pair passed to the lookup.
                            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal,
                                                                                                                                               NomeDataBase_internal,
                                                                                                                                               OggettoChiamataCorrente.SIDOrganizzazione,
                                                                                                                                               OggettoChiamataCorrente.SIDOggetto))
                        Else
                            ' Failure gives red and the forbidden enterprise-service icon.
                            Cella.Style.ForeColor = Color.Red
                            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                        End If
                        Cella.Testo = DescrizioneServizioEnterprise
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End Select
            End If

            '-----------------------------------------------------------
            ' aggiorna nome postazione contatto
            '-----------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).SwMostraColonna Or _
            Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell
                ' SIDTipoPostazione starts as GUID_NULLO and is passed to the lookup. Its value
                ' after the call, not the contact location key, selects the icon below. A lookup
                ' that does not fill it therefore gets the icon code returned for GUID_NULLO.
                Dim SIDTipoPostazione As Guid = GUID_NULLO

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).NomeColonna)).Index, NumeroRiga)
                End If
                ' DescrizioneOrganizzazione is reused once more, here for the contact location.
                ' Clearing it keeps text from the organisation, suspension or object blocks out of
                ' this cell.
                DescrizioneOrganizzazione = ""
                ' Keyed by organisation and SIDPostazioneContatto, the contact location, rather
                ' than SIDOggetto, so this column and the object column can name different
                ' locations for the same ticket.
                If LeggiDescrizionePostazione350(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 SIDTipoPostazione,
                                                 DescrizioneOrganizzazione,
                                                 OggettoChiamataCorrente.SIDOrganizzazione,
                                                 OggettoChiamataCorrente.SIDPostazioneContatto) Then
                    ' The description is trimmed before the test, so a description made only of
                    ' spaces counts as blank.
                    If DescrizioneOrganizzazione.Trim <> "" Then
                        Cella.Style.ForeColor = Color.Black
                        ' The icon code is built from the organisation and the location type read
                        ' back through SIDTipoPostazione.
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal,
                                                                                                                                                   NomeDataBase_internal,
                                                                                                                                                   OggettoChiamataCorrente.SIDOrganizzazione,
                                                                                                                                                   SIDTipoPostazione))
                    Else
                        ' A blank contact-location description removes the icon and leaves the
                        ' colour untouched.
                        Cella.Immagine = Nothing
                    End If
                Else
                    ' On failure SIDTipoPostazione is not consulted, and the constant forbidden
                    ' location icon is used.
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
                Cella.Testo = DescrizioneOrganizzazione
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '-------------------------------------------------------
            ' aggiorna nome contatto alternativo 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                End If
                ' NomeContattoAlternativo must not be Nothing, because .Trim is called on it. The
                ' trimmed text goes straight into Value, with no normalisation or tooltip.
                Cella.Value = OggettoChiamataCorrente.NomeContattoAlternativo.Trim
            End If

            '-------------------------------------------------------
            ' aggiorna telefono contatto alternativo 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                End If
                ' The contact fields are trimmed with the String method, so each of these
                ' properties must be non-Nothing.
                Cella.Value = OggettoChiamataCorrente.TelefonoContattoAlternativo.Trim
            End If

            '-------------------------------------------------------
            ' aggiorna e-mail contatto alternativo 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                End If
                ' The e-mail is written trimmed, with no formatting or validation here.
                Cella.Value = OggettoChiamataCorrente.EMailContattoAlternativo.Trim
            End If

            '-------------------------------------------------------
            ' aggiorna indirizzo contatto alternativo 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                End If
                ' The address is trimmed and written as one string.
                Cella.Value = OggettoChiamataCorrente.IndirizzoContattoAlternativo.Trim
            End If

            '-------------------------------------------------------
            ' aggiorna note contatto alternativo 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
                End If
                ' Contact notes are trimmed but not passed through NormalizzaCampoFreeText, unlike
                ' the problem, solution and reason-code notes, so no tooltip is ever set here.
                Cella.Value = OggettoChiamataCorrente.NoteContattoAlternativo.Trim
            End If

            '------------------------------------------------------------------
            ' aggiorna nome tipo problema 1
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).NomeColonna)).Index, NumeroRiga)
                End If
                DescriteTipoProblema1 = ""
                ' Unlike contract, priority and coverage, this block has no empty-key shortcut.
                ' The lookup always runs and its result alone decides black or red.
                If LeggiDescrizioneTipoProblema1(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 DescriteTipoProblema1,
                                                 OggettoChiamataCorrente.SIDOrganizzazione,
                                                 OggettoChiamataCorrente.SIDTipoProblema1) Then
                    Cella.Style.ForeColor = Color.Black
                    ' Each problem type has its own icon pair, so the three problem-type columns
                    ' can be told apart by their icons.
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                Else
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
                End If
                ' With no blank check, a True result with empty text gives black, the icon and no
                ' visible description.
                Cella.Testo = DescriteTipoProblema1
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '------------------------------------------------------------------
            ' aggiorna nome tipo problema 2
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).NomeColonna)).Index, NumeroRiga)
                End If
                DescriteTipoProblema2 = ""
                ' Keyed by organisation and SIDTipoProblema2, independently of the first problem
                ' type.
                If LeggiDescrizioneTipoProblema2(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 DescriteTipoProblema2,
                                                 OggettoChiamataCorrente.SIDOrganizzazione,
                                                 OggettoChiamataCorrente.SIDTipoProblema2) Then
                    Cella.Style.ForeColor = Color.Black
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                Else
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                End If
                Cella.Testo = DescriteTipoProblema2
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '------------------------------------------------------------------
            ' aggiorna nome tipo problema 3
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).NomeColonna)).Index, NumeroRiga)
                End If
                DescriteTipoProblema3 = ""
                ' Keyed by organisation and SIDTipoProblema3.
                If LeggiDescrizioneTipoProblema3(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 DescriteTipoProblema3,
                                                 OggettoChiamataCorrente.SIDOrganizzazione,
                                                 OggettoChiamataCorrente.SIDTipoProblema3) Then
                    Cella.Style.ForeColor = Color.Black
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                Else
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                End If
                Cella.Testo = DescriteTipoProblema3
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '-------------------------------------------------------
            ' aggiorna titolo problema
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).NomeColonna)).Index, NumeroRiga)
                End If
                ' The title is trimmed but not normalised, so unlike the problem notes it never
                ' gets a tooltip. TitoloProblema must not be Nothing.
                Cella.Value = OggettoChiamataCorrente.TitoloProblema.Trim
            End If

            '-------------------------------------------------------
            ' aggiorna note problema
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).NomeColonna)).Index, NumeroRiga)
                End If
                ' Same tooltip rule as the reason-code notes: the tooltip holds the trimmed
                ' original only when normalisation changed it.
                Cella.Value = NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteProblema.Trim)
                If Cella.Value <> OggettoChiamataCorrente.NoteProblema.Trim Then
                    Cella.ToolTipText = OggettoChiamataCorrente.NoteProblema.Trim
                Else
                    Cella.ToolTipText = ""
                End If
            End If

            '------------------------------------------------------------------
            ' aggiorna nome gruppo supporto 1
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).NomeColonna)).Index, NumeroRiga)
                End If
                DescrizioneTipoGruppoSupporto1 = ""
                ' Keyed by organisation and SIDTipoGruppoSupporto1, one of the keys also passed to
                ' the support group lookup earlier in the row.
                If LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal,
                                                       NomeDataBase_internal,
                                                       ConnectionTimeOut_internal,
                                                       DescrizioneTipoGruppoSupporto1,
                                                       OggettoChiamataCorrente.SIDOrganizzazione,
                                                       OggettoChiamataCorrente.SIDTipoGruppoSupporto1) Then
                    Cella.Style.ForeColor = Color.Black
                    ' Success gives black and the first support-group-type icon, with no blank
                    ' check.
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                Else
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                End If
                Cella.Testo = DescrizioneTipoGruppoSupporto1
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '------------------------------------------------------------------
            ' aggiorna nome gruppo supporto 2
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).NomeColonna)).Index, NumeroRiga)
                End If
                DescrizioneTipoGruppoSupporto2 = ""
                ' Keyed by organisation and SIDTipoGruppoSupporto2, the second type key that the
                ' support group lookup receives.
                If LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal,
                                                       NomeDataBase_internal,
                                                       ConnectionTimeOut_internal,
                                                       DescrizioneTipoGruppoSupporto2,
                                                       OggettoChiamataCorrente.SIDOrganizzazione,
                                                       OggettoChiamataCorrente.SIDTipoGruppoSupporto2) Then
                    Cella.Style.ForeColor = Color.Black
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                Else
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                End If
                Cella.Testo = DescrizioneTipoGruppoSupporto2
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '------------------------------------------------------------------
            ' aggiorna data annullamento
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataAnnullamento <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataAnnullamento
                Else
                    ' A refresh that passes DATA_DUMMY clears an earlier cancellation date to an
                    ' empty string.
                    Cella.Value = ""
                End If
            End If

            '------------------------------------------------------------------
            ' aggiorna operatore annullamento
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).SwMostraColonna Or _
               Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
                End If
                ' .Trim is called on the property, so LoginOperatoreAnnullamento must not be
                ' Nothing. The trimmed login is both shown and tested.
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreAnnullamento.Trim
                If OggettoChiamataCorrente.LoginOperatoreAnnullamento.Trim <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna data prima lavorazione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataPrimaLavorazione <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataPrimaLavorazione
                Else
                    ' Both processing dates use the clearing rule, so a refresh that passes
                    ' DATA_DUMMY removes an earlier date.
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna data lavorazione 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataLavorazioneCorrente <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataLavorazioneCorrente
                Else
                    Cella.Value = ""
                End If
            End If

            '----------------------------------------------------------
            ' aggiorna durata_lavorazione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                ' As with the suspension duration, the total processing time is written as stored,
                ' with no empty-value handling.
                Cella.Value = OggettoChiamataCorrente.TempoLavorazioneTotale
            End If

            '------------------------------------------------------------------
            ' aggiorna nome tipo soluzione 1
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).NomeColonna)).Index, NumeroRiga)
                End If
                DescriteTipoSoluzione1 = ""
                ' Keyed by organisation and SIDTipoSoluzione1.
                If LeggiDescrizioneTipoSoluzione1(NomeServer_internal,
                                                  NomeDataBase_internal,
                                                  ConnectionTimeOut_internal,
                                                  DescriteTipoSoluzione1,
                                                  OggettoChiamataCorrente.SIDOrganizzazione,
                                                  OggettoChiamataCorrente.SIDTipoSoluzione1) Then
                    ' Solution types colour only a non-blank description. A successful lookup that
                    ' returns a blank description keeps the colour the cell had before.
                    If DescriteTipoSoluzione1.Trim <> "" Then
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                    Else
                        ' Example: a row painted red on an earlier refresh, whose lookup now
                        ' succeeds with blank text, keeps its red styling with no icon.
                        Cella.Immagine = Nothing
                    End If
                Else
                    Cella.Style.ForeColor = Color.Red
                    ' Failure gives red and the forbidden first-solution-type icon.
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                End If
                Cella.Testo = DescriteTipoSoluzione1
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '------------------------------------------------------------------
            ' aggiorna nome tipo soluzione 2
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).NomeColonna)).Index, NumeroRiga)
                End If
                DescriteTipoSoluzione2 = ""
                ' Keyed by organisation and SIDTipoSoluzione2.
                If LeggiDescrizioneTipoSoluzione2(NomeServer_internal,
                                                  NomeDataBase_internal,
                                                  ConnectionTimeOut_internal,
                                                  DescriteTipoSoluzione2,
                                                  OggettoChiamataCorrente.SIDOrganizzazione,
                                                  OggettoChiamataCorrente.SIDTipoSoluzione2) Then
                    If DescriteTipoSoluzione2.Trim <> "" Then
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                    Else
                        Cella.Immagine = Nothing
                    End If
                Else
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                End If
                Cella.Testo = DescriteTipoSoluzione2
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '------------------------------------------------------------------
            ' aggiorna nome tipo soluzione 3
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).NomeColonna)).Index, NumeroRiga)
                End If
                DescriteTipoSoluzione3 = ""
                ' Keyed by organisation and SIDTipoSoluzione3.
                If LeggiDescrizioneTipoSoluzione3(NomeServer_internal,
                                                  NomeDataBase_internal,
                                                  ConnectionTimeOut_internal,
                                                  DescriteTipoSoluzione3,
                                                  OggettoChiamataCorrente.SIDOrganizzazione,
                                                  OggettoChiamataCorrente.SIDTipoSoluzione3) Then
                    If DescriteTipoSoluzione3.Trim <> "" Then
                        Cella.Style.ForeColor = Color.Black
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                    Else
                        Cella.Immagine = Nothing
                    End If
                Else
                    Cella.Style.ForeColor = Color.Red
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                End If
                Cella.Testo = DescriteTipoSoluzione3
                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            '-------------------------------------------------------
            ' aggiorna note soluzione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                ' NoteSoluzione must not be Nothing, because .Trim runs before normalisation and
                ' again in the comparison.
                Cella.Value = NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteSoluzione.Trim)
                If Cella.Value <> OggettoChiamataCorrente.NoteSoluzione.Trim Then
                    ' The tooltip holds the trimmed note, as for the problem notes.
                    Cella.ToolTipText = OggettoChiamataCorrente.NoteSoluzione.Trim
                Else
                    Cella.ToolTipText = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna data valutazione 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataValutazione <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataValutazione
                Else
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna login operatore valutazione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                ' The trimmed login is both shown and tested, and LoginOperatoreValutazione must
                ' not be Nothing.
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreValutazione.Trim
                If OggettoChiamataCorrente.LoginOperatoreValutazione.Trim <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna valutazione
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.VALUTAZIONE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.VALUTAZIONE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
                End If
                ' The rating is written as stored, with no check for an unset value.
                Cella.Value = OggettoChiamataCorrente.Valutazione
            End If

            '------------------------------------------------------------------
            ' aggiorna nome fornitore 
            '------------------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                End If
                DescrizioneFornitore = ""
                ' The supplier follows the same pattern as contract, priority and coverage:
                ' GUID_NULLO clears the cell without a lookup.
                If OggettoChiamataCorrente.SIDFornitoreSupporto = GUID_NULLO Then
                    ' With no supplier, icon and text are blanked, while colour and font stay as
                    ' the previous call set them.
                    Cella.Immagine = Nothing
                    Cella.Testo = ""
                Else
                    ' Keyed by organisation and SIDFornitoreSupporto, the same supplier key passed
                    ' to the contract, priority and coverage lookups.
                    If LeggiDescrizioneFornitore(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 DescrizioneFornitore,
                                                 OggettoChiamataCorrente.SIDOrganizzazione,
                                                 OggettoChiamataCorrente.SIDFornitoreSupporto) Then
                        Cella.Style.ForeColor = Color.Black
                        ' Success gives black and the supplier icon, even for empty text.
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                    Else
                        Cella.Style.ForeColor = Color.Red
                        ' Failure gives red and the forbidden supplier icon.
                        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    End If
                    Cella.Testo = DescrizioneFornitore
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna codice chiamata esterna
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).NomeColonna)).Index, NumeroRiga)
                End If
                ' The external code is written as stored, untrimmed and without any empty-value
                ' check.
                Cella.Value = OggettoChiamataCorrente.CodiceChiamataEsterna
            End If

            '-------------------------------------------------------
            ' aggiorna data scadenza attività 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataScadenzaAttività <> DATA_DUMMY Then
                    ' The activity deadline is shown as a plain date. Unlike the next-deadline
                    ' column, it gets no alarm colour.
                    Cella.Value = OggettoChiamataCorrente.DataScadenzaAttività
                Else
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna percentuale completamento attività 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).NomeColonna)).Index, NumeroRiga)
                End If
                ' The percentage is written as stored, with no range check, so whatever the object
                ' holds appears.
                Cella.Value = OggettoChiamataCorrente.PercentualeCompletamento
            End If

            '-------------------------------------------------------
            ' aggiorna data modifica 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_MODIFICA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_MODIFICA).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataModifica <> DATA_DUMMY Then
                    ' The modification date uses the clearing rule: a refresh that passes
                    ' DATA_DUMMY writes an empty string.
                    Cella.Value = OggettoChiamataCorrente.DataModifica
                Else
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna login operatore modifica
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
                Dim Cella As DataGridViewImageAndTextCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
                End If
                ' The trimmed login is shown and tested, so LoginOperatoreModifica must not be
                ' Nothing.
                Cella.Testo = OggettoChiamataCorrente.LoginOperatoreModifica.Trim
                If OggettoChiamataCorrente.LoginOperatoreModifica.Trim <> "" Then Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            End If

            '-------------------------------------------------------
            ' aggiorna data response limite 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).NomeColonna)).Index, NumeroRiga)
                End If
                ' The three limit dates follow the empty-date rule and get no alarm colouring,
                ' unlike the next-deadline column.
                If OggettoChiamataCorrente.DataResponseLimite <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataResponseLimite
                Else
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna data start processing limite limite 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataStartProcessingLimite <> DATA_DUMMY Then
                    Cella.Value = OggettoChiamataCorrente.DataStartProcessingLimite
                Else
                    Cella.Value = ""
                End If
            End If

            '-------------------------------------------------------
            ' aggiorna data fix limite 
            '-------------------------------------------------------
            If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).SwMostraColonna Or _
                Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).SwMostraColonna Then
                Dim Cella As DataGridViewCell

                If SwChiamateAperte Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).NomeColonna)).Index, NumeroRiga)
                Else
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).NomeColonna)).Index, NumeroRiga)
                End If
                If OggettoChiamataCorrente.DataFixLimite <> DATA_DUMMY Then
                    ' This is the last column block of the row. After the range check closes, only
                    ' the auto-resize test remains.
                    Cella.Value = OggettoChiamataCorrente.DataFixLimite
                Else
                    Cella.Value = ""
                End If
            End If
        End If

        ' Resizing runs only when the row is not below the visible area. With
        ' FirstDisplayedScrollingRowIndex = 40 and 25 fully shown rows, rows 0 to 65 trigger it
        ' and row 66 onward does not. Rows above the view also pass, because only the upper bound
        ' is tested. AutoResizeColumns measures every cell of every column, so skipping it for
        ' rows further down saves that cost when many rows are added one after another. This line
        ' runs even when the range check above rejected the row.
        If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then GrigliaDatiVB.AutoResizeColumns()

    End Sub
#End Region
End Class

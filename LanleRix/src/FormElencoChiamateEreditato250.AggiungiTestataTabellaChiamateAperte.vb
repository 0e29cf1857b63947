' Builds the columns of the grid GrigliaDatiVB by overriding a method of
' FormElencoChiamateEreditatoGenerico, and imports the namespace that supplies the image-and-text
' column type. Data flows one way. The configuration in
' TabellaChiamateAperteInterno.ColonnaPerOrdine decides which columns exist and where, with which
' header, name and visibility. This code fixes each column's kind, value type, font, alignment and
' format. The class fields hold the built column objects after the call. The grid font and
' ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve are read during the build, so both must
' be set before this runs.
Imports LanleRix.ImageControls

Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico


#Region "Metodi"

    ' ----------------------------------------------------------------------------
    Public Overrides Sub AggiungiTestataTabellaChiamateAperte()


        ' Rebuilds the open-calls grid columns from the configured table: one column per non-empty
        ' position, in position order. Header, name and visibility come from the configuration
        ' entry. Value type, font, alignment and format are fixed per identity in the Case below.
        ' Every column object is created anew on each call, so nothing set on a previous build's
        ' object, such as a width or a sort glyph, carries over. All fields are replaced even when
        ' their identity is not in the configuration; such a column is created but never added.
        ' Whether a column is a plain text box or an image-and-text column is decided in this
        ' block, not in its Case, so changing a column's kind means changing its line here.
        ColonnaDescrizioneOrganizzazione = New DataGridViewImageAndTextColumn
        ' After this block none of these fields is Nothing, whatever the configuration holds, so
        ' code that runs after a build can use any of them without a null check. A column that was
        ' not added has Nothing in its DataGridView property, which tells a configured column from
        ' an unused one.
        ColonnaAnnoRiferimento = New DataGridViewTextBoxColumn
        ' The call number, like the year above it, uses a plain text box column. The numeric value
        ' type set in its Case, not the column kind, makes its cells hold and compare numbers.
        ColonnaNumeroChiamata = New DataGridViewTextBoxColumn
        ' Identities marked DEPRECATO still get a fresh object here. Their Case below therefore
        ' never meets an unassigned field or one left over from an earlier build.
        ColonnaDescrizioneHardware = New DataGridViewImageAndTextColumn
        ColonnaNomeContatto = New DataGridViewTextBoxColumn
        ColonnaTelefonoContatto = New DataGridViewTextBoxColumn
        ColonnaEMailContatto = New DataGridViewTextBoxColumn
        ' The field order in this block differs from the Case order below; this field, for
        ' example, is created early but handled near the end. Neither order affects the grid,
        ' which follows only the configured positions.
        ColonnaDescrizioneContratto = New DataGridViewImageAndTextColumn
        ColonnaDescrizionePriorità = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneCopertura = New DataGridViewImageAndTextColumn
        ' Every date field is a plain text box column. Its cells show as dates because of the Date
        ' value type and the format string set in its Case, so changing the kind here leaves the
        ' date display unchanged.
        ColonnaDataApertura = New DataGridViewTextBoxColumn
        ' The login fields are all image-and-text columns, as are the description fields. The
        ' remaining fields are plain text box columns.
        ColonnaLoginOperatoreApertura = New DataGridViewImageAndTextColumn
        ColonnaDataProssimaScadenza = New DataGridViewTextBoxColumn
        ColonnaStatoChiamata = New DataGridViewTextBoxColumn
        ColonnaDescrizioneGuasto = New DataGridViewImageAndTextColumn
        ' Each notes field is a plain text box column, while its description partner is
        ' image-and-text. The same pairing holds for the Sospensione, Riparazione and Flag fields
        ' below.
        ColonnaNoteGuasto = New DataGridViewTextBoxColumn
        ColonnaDescrizioneGruppoSupporto = New DataGridViewImageAndTextColumn
        ColonnaDataAssegnazione = New DataGridViewTextBoxColumn
        ColonnaLoginOperatoreAssegnazione = New DataGridViewImageAndTextColumn
        ' Assegnato and Assegnazione are two distinct fields whose names differ by a few letters.
        ' Each is configured only by its own Case, so changing one's kind here leaves the other as
        ' it is.
        ColonnaLoginOperatoreAssegnato = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperatoreAssegnato = New DataGridViewImageAndTextColumn
        ColonnaDataSospensione = New DataGridViewTextBoxColumn
        ColonnaLoginOperatoreSospensione = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneSospensione = New DataGridViewImageAndTextColumn
        ColonnaNoteSospensione = New DataGridViewTextBoxColumn
        ColonnaDataChiusura = New DataGridViewTextBoxColumn
        ColonnaLoginOperatoreChiusura = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneRiparazione = New DataGridViewImageAndTextColumn
        ColonnaNoteRiparazione = New DataGridViewTextBoxColumn
        ' Flag fields come in description and notes pairs, three pairs in all. Each field has its
        ' own object, so both columns of a pair can sit in the grid together.
        ColonnaDescrizioneFlag1 = New DataGridViewImageAndTextColumn
        ColonnaNoteFlag1 = New DataGridViewTextBoxColumn
        ColonnaDescrizioneFlag2 = New DataGridViewImageAndTextColumn
        ColonnaNoteFlag2 = New DataGridViewTextBoxColumn
        ColonnaDescrizioneFlag3 = New DataGridViewImageAndTextColumn
        ' Adding an identity needs both a line in this block and a Case below. A Case whose field
        ' is never created here would find it Nothing on the first build and fail with a
        ' NullReferenceException at its Tag assignment. A field assigned here without a Case is
        ' created on every build but never shown.
        ColonnaNoteFlag3 = New DataGridViewTextBoxColumn


        ' Clearing comes before any Add. Without it the previous build's columns would stay and
        ' the new set would be appended after them, so every configured identity would show twice.
        ' Together with the fresh objects created above, this makes each call a full rebuild
        ' rather than an update of the existing columns.
        GrigliaDatiVB.Columns.Clear()

        ' The loop variable is typed as the identity enum but is used only as an order position
        ' into ColonnaPerOrdine, from PRIMA_COLONNA to ULTIMA_COLONNA inclusive. Columns are added
        ' in this order and DisplayIndex is never set, so the grid shows them exactly in position
        ' order.
        For IndiceColonna As IndiceColonnaTabellaChiamate = TabellaChiamateAperteInterno.PRIMA_COLONNA To TabellaChiamateAperteInterno.ULTIMA_COLONNA
            ' Empty positions are skipped without leaving a gap. If position 2 is Nothing, the
            ' entry at position 3 becomes the grid's second column.
            If Not TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna) Is Nothing Then
                ' Dispatch is on the entry's own identity, not on its position, so any identity
                ' can sit at any position. Each identity must appear at most once in the order. A
                ' second position with the same identity would reconfigure the one column object
                ' already in the grid and pass it to Add again. The grid rejects that with an
                ' InvalidOperationException, because that column already belongs to it. An
                ' identity with no Case below adds nothing and raises no error, so its position
                ' simply closes up.
                Select Case TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna

                    ' Each Case reads ColonnaPerOrdine(IndiceColonna) several times. Every read
                    ' within one Case must return the same entry, or the column would mix settings
                    ' from different entries.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                        ' Tag keeps the identity, which stays the same wherever the column is
                        ' placed and whatever name the configuration gives it. Position and Name
                        ' are both configurable, so neither can stand in for the identity.
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' GetType is called on a new instance only to obtain System.String; the
                        ' Cases below use the same idiom with New Short, New Integer and New Date.
                        ' ValueType tells the grid what type its cells hold, which governs how
                        ' typed text is parsed back and how values are formatted for display.
                        ColonnaDescrizioneOrganizzazione.ValueType = (New String("")).GetType
                        ' Regular is zero, so Or-ing it leaves the grid font's style unchanged.
                        ' The new Font takes its family and size from the grid font. The bold
                        ' columns combine styles rather than replacing them: with an Italic grid
                        ' font (2), Italic Or Bold (1) gives 3, bold italic.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' With no format pattern, each value is shown through its own default text
                        ' conversion, so string cells show their text unchanged.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ' Middle centres the text vertically in the row, which is visible only
                        ' when a row is taller than one line of this font. Left alignment keeps
                        ' the start of every description at the same edge.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The header text comes straight from the configuration entry. Nothing
                        ' here supplies a fallback, so an empty configured header shows as a blank
                        ' header.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ' The name is stored upper-cased, so a configured "NomeColonna" becomes
                        ' "NOMECOLONNA". Any code that compares Name case-sensitively must use the
                        ' upper-case form.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ' Hidden columns are still created and added, so they keep their place in
                        ' the order. Setting Visible alone is enough to show one later, without a
                        ' rebuild.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode instead of
                        ' sizing on its own.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a click on the header sort by this column and show the
                        ' sort glyph.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The order of Add calls is the display order; see the loop above.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

                    ' Short is narrower than the Integer used for the call number. If a cell here
                    ' is ever parsed from typed text, input above 32767, such as 40000, cannot
                    ' become a Short, and the grid raises its DataError event instead of storing
                    ' it.
                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                        ColonnaAnnoRiferimento.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' Short holds at most 32767, so a four-digit year fits well within its
                        ' range.
                        ColonnaAnnoRiferimento.ValueType = (New Short).GetType
                        ' This column and the call number are the only bold, right-aligned
                        ' columns. Every other column is regular and left-aligned, including the
                        ' date columns.
                        ColonnaAnnoRiferimento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' With no format pattern, a Short shows through its plain conversion. The
                        ' year 2024 reads as 2024, with none of the group separator that a pattern
                        ' such as N0 would add.
                        ColonnaAnnoRiferimento.DefaultCellStyle.Format = ""
                        ' Right alignment lines numbers up by place value, so 7 and 1024 end at
                        ' the same edge.
                        ColonnaAnnoRiferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' The bold font set above affects only the cells. The header is drawn from
                        ' the grid's ColumnHeadersDefaultCellStyle, so this header looks like
                        ' every other one.
                        ColonnaAnnoRiferimento.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaAnnoRiferimento.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ' A hidden column still counts in Columns.Count and in Index. With a
                        ' hidden column at grid index 1, the next column added gets Index 2, even
                        ' though it is the second one on screen.
                        ColonnaAnnoRiferimento.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaAnnoRiferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting compares the cell values. With Short values, 9 comes
                        ' before 10; if the cells held text instead, the order would go by
                        ' characters and put "10" before "9".
                        ColonnaAnnoRiferimento.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The index that Add returns is discarded. A column's Index counts only
                        ' the columns added earlier in this call, so skipped or unhandled
                        ' positions make Index differ from the configured position. Find a column
                        ' by its Name or Tag, or through its field, rather than by that position.
                        GrigliaDatiVB.Columns.Add(ColonnaAnnoRiferimento)

                    ' Year and call number are separate identities placed by their own positions,
                    ' so nothing here keeps them next to each other. The configuration alone
                    ' decides whether they sit side by side.
                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                        ' Tag is typed Object, so the enum value is stored boxed. Reading it back
                        ' for a comparison needs a cast to IndiceColonnaTabellaChiamate.
                        ColonnaNumeroChiamata.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' Integer holds up to 2147483647, so the call number is not bound by
                        ' Short's 32767 limit as the year is.
                        ColonnaNumeroChiamata.ValueType = (New Integer).GetType
                        ' The Font is built from the grid's font as it is at this moment and
                        ' stored in the column's own style, which takes precedence over the style
                        ' the grid passes down. If the grid font later grows from 9 to 12 points,
                        ' this column stays at 9 until the columns are rebuilt.
                        ColonnaNumeroChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' With no format pattern an Integer gets no group separator, so 12345
                        ' shows as 12345.
                        ColonnaNumeroChiamata.DefaultCellStyle.Format = ""
                        ColonnaNumeroChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroChiamata.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNumeroChiamata.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNumeroChiamata.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNumeroChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNumeroChiamata)

                    ' Identities marked DEPRECATO still have a full Case, so a stored
                    ' configuration that lists one still gets its column. Without the Case, that
                    ' position would vanish silently, as described at the Select.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                        ' The DEPRECATO Cases follow the plain text pattern exactly: String value
                        ' type, regular font, no format and left alignment.
                        ColonnaDescrizioneHardware.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneHardware.ValueType = (New String("")).GetType
                        ' The regular font keeps the grid's own style, so nothing on screen sets
                        ' the DEPRECATO columns apart from the current text columns.
                        ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardware.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneHardware.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneHardware.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)

                    ' The three DEPRECATO contact Cases differ only in their identity and field.
                    ' Each needs its own field because one column object can belong to the grid
                    ' only once, so two identities sharing one object would fail on the second
                    ' Add.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                        ColonnaNomeContatto.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNomeContatto.ValueType = (New String("")).GetType
                        ColonnaNomeContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeContatto.DefaultCellStyle.Format = ""
                        ColonnaNomeContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeContatto.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNomeContatto.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNomeContatto.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNomeContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeContatto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNomeContatto)

                    ' As a String, the value keeps every character. Text such as 0039 keeps its
                    ' leading zeros, which a numeric value type would drop on parsing.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                        ColonnaTelefonoContatto.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaTelefonoContatto.ValueType = (New String("")).GetType
                        ColonnaTelefonoContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTelefonoContatto.DefaultCellStyle.Format = ""
                        ColonnaTelefonoContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoContatto.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaTelefonoContatto.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaTelefonoContatto.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaTelefonoContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoContatto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaTelefonoContatto)

                    ' As in the two Cases before it, header, name and visibility are taken from
                    ' the configuration entry as they are, with no default applied for a DEPRECATO
                    ' entry.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
                        ColonnaEMailContatto.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaEMailContatto.ValueType = (New String("")).GetType
                        ColonnaEMailContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEMailContatto.DefaultCellStyle.Format = ""
                        ColonnaEMailContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaEMailContatto.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaEMailContatto.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaEMailContatto.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaEMailContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEMailContatto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaEMailContatto)

                    ' The date columns share one pattern: Date value type, the short date-time
                    ' format from ModuloInizio.ChiaviRegistro_public, and left alignment. Opening,
                    ' next deadline, first assignment, suspension and closure all follow it, so
                    ' they read alike.
                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                        ColonnaDataApertura.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' Date is the VB alias for System.DateTime. New Date creates its default
                        ' value only so that GetType has an instance to call on.
                        ColonnaDataApertura.ValueType = (New Date).GetType
                        ColonnaDataApertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The format string is copied into the style when the column is built. A
                        ' later change to FormatoDataOraBreve appears only after the columns are
                        ' rebuilt. The grid applies Format only to values that can be formatted,
                        ' such as Date; a cell holding a String is shown as it is.
                        ColonnaDataApertura.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataApertura.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataApertura.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ' A hidden date column still has its format applied to its cells, so
                        ' setting Visible later is the only change needed to show it correctly.
                        ColonnaDataApertura.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDataApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataApertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataApertura)

                    ' Although it sits among the date Cases, this is a text column with a String
                    ' value type and an empty format. The login therefore shows exactly as stored.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                        ColonnaLoginOperatoreApertura.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreApertura.ValueType = (New String("")).GetType
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreApertura.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreApertura.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreApertura.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaLoginOperatoreApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreApertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreApertura)

                    ' This column shares its format with the other date columns, so two dates in
                    ' the same row show at the same precision and read alike.
                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                        ColonnaDataProssimaScadenza.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataProssimaScadenza.ValueType = (New Date).GetType
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The format string is read again in each date Case. All date columns of
                        ' one build therefore share whatever value it holds at that moment.
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataProssimaScadenza.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataProssimaScadenza.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataProssimaScadenza.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDataProssimaScadenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataProssimaScadenza.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataProssimaScadenza)

                    ' Sorting here compares the text of each cell, so values order alphabetically
                    ' rather than by any meaning they carry. A value beginning with A comes before
                    ' one beginning with C.
                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                        ColonnaStatoChiamata.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaStatoChiamata.ValueType = (New String("")).GetType
                        ColonnaStatoChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaStatoChiamata.DefaultCellStyle.Format = ""
                        ColonnaStatoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaStatoChiamata.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaStatoChiamata.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaStatoChiamata.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaStatoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaStatoChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaStatoChiamata)

                    ' A text column with no format. This description and the notes column after it
                    ' are placed independently, so either can appear without the other.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO
                        ColonnaDescrizioneGuasto.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneGuasto.ValueType = (New String("")).GetType
                        ColonnaDescrizioneGuasto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneGuasto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGuasto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGuasto.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneGuasto.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneGuasto.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGuasto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGuasto)

                    ' No WrapMode is set, so long notes follow whatever wrapping the grid's
                    ' default cell style gives. Every notes Case below behaves the same way.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO
                        ColonnaNoteGuasto.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteGuasto.ValueType = (New String("")).GetType
                        ColonnaNoteGuasto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteGuasto.DefaultCellStyle.Format = ""
                        ColonnaNoteGuasto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteGuasto.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteGuasto.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteGuasto.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNoteGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteGuasto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteGuasto)

                    ' Only the image-and-text kind sets this apart from the plain text Cases. Its
                    ' style lines follow the same regular, unformatted, left-aligned pattern.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = (New String("")).GetType
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

                    ' The field name and the identity name differ here: ColonnaDataAssegnazione
                    ' receives DATA_PRIMA_ASSEGNAZIONE. A search by one name will not find the
                    ' other.
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                        ColonnaDataAssegnazione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataAssegnazione.ValueType = (New Date).GetType
                        ColonnaDataAssegnazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataAssegnazione.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataAssegnazione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataAssegnazione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataAssegnazione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDataAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataAssegnazione)

                    ' This Case and the next differ only in identity and field. When copying one
                    ' into the other, change every field reference along with the Case value.
                    ' Otherwise one field would be configured twice, and the second Add of the
                    ' same object would fail.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
                        ColonnaLoginOperatoreAssegnazione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnazione.ValueType = (New String("")).GetType
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnazione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreAssegnazione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreAssegnazione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaLoginOperatoreAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnazione)


                    ' LOGIN_OPERATORE_ASSEGNATO and LOGIN_OPERATORE_ASSEGNAZIONE are separate
                    ' identities with separate column objects, so each needs its own Case.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                        ColonnaLoginOperatoreAssegnato.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnato.ValueType = (New String("")).GetType
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnato.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreAssegnato.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreAssegnato.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaLoginOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnato)

                    ' This column is placed by its own configured position, apart from the login
                    ' column above. The description may therefore appear before, after or without
                    ' the login.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                        ColonnaDescrizioneOperatoreAssegnato.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneOperatoreAssegnato.ValueType = (New String("")).GetType
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOperatoreAssegnato.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneOperatoreAssegnato.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneOperatoreAssegnato.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperatoreAssegnato)

                    ' Same date pattern as the opening date. The Format string shapes only the
                    ' display: the cell still holds the full Date, so sorting uses the exact value
                    ' even if the format shows only part of it.
                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                        ColonnaDataSospensione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataSospensione.ValueType = (New Date).GetType
                        ColonnaDataSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataSospensione.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataSospensione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataSospensione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataSospensione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDataSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataSospensione)

                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                        ColonnaLoginOperatoreSospensione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreSospensione.ValueType = (New String("")).GetType
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreSospensione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreSospensione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreSospensione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaLoginOperatoreSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreSospensione)

                    ' This Case is independent of the suspension date and login Cases around it.
                    ' Showing all three together needs three configured positions.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                        ColonnaDescrizioneSospensione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneSospensione.ValueType = (New String("")).GetType
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSospensione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneSospensione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneSospensione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSospensione)

                    ' This notes column keeps the plain text pattern. Its description counterpart
                    ' above is not marked DEPRECATO, so the two are configured separately.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE
                        ColonnaNoteSospensione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteSospensione.ValueType = (New String("")).GetType
                        ColonnaNoteSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteSospensione.DefaultCellStyle.Format = ""
                        ColonnaNoteSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteSospensione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteSospensione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteSospensione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNoteSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteSospensione)

                    ' A cell without a value is drawn from the style's NullValue, which this code
                    ' leaves at its default, and not through Format. No formatted date appears for
                    ' such a cell.
                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                        ColonnaDataChiusura.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataChiusura.ValueType = (New Date).GetType
                        ColonnaDataChiusura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataChiusura.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataChiusura.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataChiusura.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataChiusura.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDataChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataChiusura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataChiusura)

                    ' Handled like the other login Cases: image-and-text kind, String value type
                    ' and no format.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                        ColonnaLoginOperatoreChiusura.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreChiusura.ValueType = (New String("")).GetType
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreChiusura.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreChiusura.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreChiusura.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaLoginOperatoreChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreChiusura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreChiusura)

                    ' The Riparazione description is an image-and-text column, while the notes
                    ' column after it is a plain text box. Apart from that, the style lines of the
                    ' two are identical.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE
                        ColonnaDescrizioneRiparazione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneRiparazione.ValueType = (New String("")).GetType
                        ColonnaDescrizioneRiparazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRiparazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRiparazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRiparazione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneRiparazione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneRiparazione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRiparazione)

                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE
                        ColonnaNoteRiparazione.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteRiparazione.ValueType = (New String("")).GetType
                        ColonnaNoteRiparazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteRiparazione.DefaultCellStyle.Format = ""
                        ColonnaNoteRiparazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteRiparazione.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteRiparazione.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteRiparazione.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNoteRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteRiparazione)

                    ' Its field is created near the top of the block, but its Case comes late.
                    ' Case order matters only for reading, because Select Case jumps straight to
                    ' the matching identity.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                        ColonnaDescrizioneContratto.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneContratto.ValueType = (New String("")).GetType
                        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneContratto.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneContratto.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

                    ' The field name carries an accented letter (ColonnaDescrizionePriorità) while
                    ' the identity is DESCRIZIONE_PRIORITA. A search for one spelling will not
                    ' find the other.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                        ColonnaDescrizionePriorità.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizionePriorità.ValueType = (New String("")).GetType
                        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ' UCase follows the current culture, so an accented letter in the
                        ' configured name keeps its accent in upper case; à becomes À.
                        ColonnaDescrizionePriorità.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizionePriorità.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

                    ' The Cases follow neither enum order nor display order. A new Case can go
                    ' anywhere in this Select, provided its identity appears in no other Case,
                    ' because only the first matching Case runs.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                        ColonnaDescrizioneCopertura.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneCopertura.ValueType = (New String("")).GetType
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneCopertura.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneCopertura.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

                    ' The three flags follow one pattern: an image-and-text description column and
                    ' a plain text notes column per flag. Each is added only if its own identity
                    ' appears in the configuration, so a description can be shown without its
                    ' notes and the other way round.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                        ColonnaDescrizioneFlag1.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneFlag1.ValueType = (New String("")).GetType
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag1.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneFlag1.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1)

                    ' The first flag's notes are a plain text box column with a String value type,
                    ' separate from the description column above, so they can be hidden or
                    ' reordered on their own.
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                        ColonnaNoteFlag1.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteFlag1.ValueType = (New String("")).GetType
                        ColonnaNoteFlag1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag1.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteFlag1.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteFlag1.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNoteFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1)

                    ' Flag2 mirrors Flag1 line for line with its own fields. A copy taken from
                    ' Flag1 must rename every field reference, or Flag1's object would be
                    ' configured twice.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                        ColonnaDescrizioneFlag2.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneFlag2.ValueType = (New String("")).GetType
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag2.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneFlag2.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2)

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                        ColonnaNoteFlag2.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteFlag2.ValueType = (New String("")).GetType
                        ColonnaNoteFlag2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag2.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteFlag2.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteFlag2.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNoteFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2)

                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                        ColonnaDescrizioneFlag3.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneFlag3.ValueType = (New String("")).GetType
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag3.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneFlag3.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaDescrizioneFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3)

                    ' Each Case ends with its own Add. A new Case that leaves out the Add
                    ' configures a column the grid never receives.
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                        ColonnaNoteFlag3.Tag = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteFlag3.ValueType = (New String("")).GetType
                        ColonnaNoteFlag3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag3.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3.HeaderText = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteFlag3.Name = UCase(TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteFlag3.Visible = TabellaChiamateAperteInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        ColonnaNoteFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3.SortMode = DataGridViewColumnSortMode.Automatic
                        ' If no position holds an entry, every Add is skipped and the call ends
                        ' with the grid holding no columns, because Clear has already run.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3)


                End Select
            End If
        Next
    End Sub


#End Region

End Class

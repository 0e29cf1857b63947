' Builds the column layout of the closed-calls grid, GrigliaDatiVB, from a per-position column
' configuration held in TabellaChiamateChiuse_internal. The single overriding method clears the
' grid and walks the configured positions in order. For each filled position it picks a branch by
' IndiceColonna, creates either a DataGridViewTextBoxColumn or a DataGridViewImageAndTextColumn,
' stores it in the matching form field, configures it and adds it. The grid and the column fields
' are shared with the rest of the partial class, which can reach each column through its field,
' its Tag or its upper-case Name. The configuration, the registry format strings and the grid font
' are all read at call time, so they must be ready before the method runs, and a later change to
' any of them shows only after the method is called again.
Imports LanleRix.ImageControls
Imports LanleRix.ModuloInizio.ChiaviRegistro_public
Imports LanleRix.ModuloInizio.RegistroPredefinito_public
Imports LanleRix.ModuloInizio.ConnessioneCorrente_public
Imports LanleRix.ModuloStoredProcedures
Imports LanleRix.ModuloIcone

Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico

#Region "Metodi Di Inizializzazione"

    ''' <summary>
    ''' Rebuilds every column of GrigliaDatiVB from TabellaChiamateChiuse_internal.ColonnaPerOrdine,
    ''' one case per known IndiceColonna. Each case creates a fresh column object, stores it in its
    ''' own form field, sets the same set of properties and then adds it. A new case should follow
    ''' the same steps so that Tag, Name and Visible stay consistent across columns.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaChiamateChiuse()
        ' The % suffix declares ni as Integer. It is both the loop counter and the display
        ' position being read from ColonnaPerOrdine.
        Dim ni%

        ' Clearing first means a second call rebuilds the grid rather than appending a second set
        ' of columns. Only the fields for columns present in this run's configuration are
        ' reassigned below. A field for an index absent from the configuration keeps whatever it
        ' held before: Nothing on the first call, or a column object from an earlier call that is
        ' no longer in the grid.
        Me.GrigliaDatiVB.Columns.Clear()

        ' Both bounds are inclusive, and the loop order is the order the columns appear in the
        ' grid. The grid column Index counts only the columns actually added, so it can differ
        ' from ni. For example, with positions 0 to 4 where 1 and 3 are Nothing, grid indexes 0, 1
        ' and 2 come from positions 0, 2 and 4.
        For ni = TabellaChiamateChiuse_internal.PRIMA_COLONNA To TabellaChiamateChiuse_internal.ULTIMA_COLONNA
            ' An empty position is skipped without adding anything, so the configuration may have
            ' gaps in its ordering.
            If TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni) IsNot Nothing Then
                ' An IndiceColonna that matches no Case adds no column and raises no error. If two
                ' positions carry the same IndiceColonna, both columns are added, but the field
                ' keeps only the one created last.
                Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                    ' Organization description is the first branch. The order of the Case branches
                    ' only decides which branch matches a given IndiceColonna; it has no effect on
                    ' where the column lands in the grid. Every DESCRIZIONE_ and LOGIN_ branch,
                    ' plus CODICE_TIPO_CHIAMATA, builds a DataGridViewImageAndTextColumn. All
                    ' other branches build a plain DataGridViewTextBoxColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                        ' A new column object is made on every call. A column instance can belong
                        ' to only one DataGridView, and the previous one was removed by Clear.
                        ColonnaDescrizioneOrganizzazione_internal = New DataGridViewImageAndTextColumn
                        ' Tag keeps the configuration index on the column itself. Code handling
                        ' this column can therefore identify it by Tag regardless of its position
                        ' in the grid or its Name.
                        Me.ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' String value type. The Format set below has no effect on string values,
                        ' because only IFormattable values are formatted.
                        Me.ColonnaDescrizioneOrganizzazione_internal.ValueType = ("").GetType
                        ' FontStyle.Regular is 0, so OR-ing it leaves the grid font's style
                        ' unchanged. A grid font of Bold (1) stays 1, and Regular (0) stays 0. The
                        ' cell font therefore always matches the grid font's family, size and
                        ' style.
                        Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' An empty Format leaves the value's own ToString output in place.
                        Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                        ' MiddleLeft centres the content vertically and starts it at the left
                        ' edge. When a row is taller than one line of text, the text therefore
                        ' sits in the middle of the row rather than against its top border.
                        Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The header text comes straight from the configuration. A Nothing here
                        ' gives an empty header rather than an error.
                        Me.ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The stored name is always upper case, so a lookup by name must use the
                        ' upper-case form. ToUpper follows the current culture, so letters such as
                        ' 'i' can map differently under some cultures. A Nothing NomeColonna
                        ' throws NullReferenceException here, before the column is added.
                        Me.ColonnaDescrizioneOrganizzazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' A hidden column is still added and still holds cell values. Only its
                        ' display depends on SwMostraColonna.
                        Me.ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode instead of
                        ' sizing on its own.
                        Me.ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a header click sort by this column. The grid refuses
                        ' Automatic with InvalidOperationException when its SelectionMode is
                        ' FullColumnSelect or ColumnHeaderSelect, so the grid must not use either
                        ' mode.
                        Me.ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Adding happens last, after all properties are set. It also fixes the
                        ' column's position among those already added in this loop.
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOrganizzazione_internal)
                    ' Reference year column: Int16, bold, right aligned.
                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                        ' The text box column gives each cell a DataGridViewTextBoxCell. When
                        ' editing is allowed, those cells take free text, and their MaxInputLength
                        ' defaults to 32767 characters, far more than a year needs.
                        ColonnaAnnoRiferimento_internal = New DataGridViewTextBoxColumn
                        ' Tag is typed Object, so the enum value is stored boxed. Code that reads
                        ' it back has to convert it with CType or DirectCast to
                        ' IndiceColonnaTabellaChiamate before it can compare or switch on it the
                        ' way this method does.
                        Me.ColonnaAnnoRiferimento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Int16 holds values up to 32767, which covers any four-digit year. Values
                        ' of another numeric type may need conversion before they match this
                        ' ValueType.
                        Me.ColonnaAnnoRiferimento_internal.ValueType = (Convert.ToInt16(0)).GetType
                        ' Bold is 1, so the result is the grid style with bold added. For example,
                        ' Italic (2) Or Bold (1) gives 3, bold italic. This makes the year stand
                        ' out from the regular columns.
                        Me.ColonnaAnnoRiferimento_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Bold)
                        ' With an empty Format an Int16 is written in its general form, with no
                        ' group separators. A value of 1234 shows as "1234", not "1,234" or
                        ' "1.234", in any culture.
                        Me.ColonnaAnnoRiferimento_internal.DefaultCellStyle.Format = ""
                        ' Right alignment lines up the digits of numeric columns. Text and dates
                        ' in this grid are left aligned.
                        Me.ColonnaAnnoRiferimento_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        ' HeaderText is only what the user sees on the header. The column
                        ' collection finds columns by Name or by index, never by HeaderText, so
                        ' the configured heading can change without affecting lookups.
                        Me.ColonnaAnnoRiferimento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The configured name is upper-cased before it is stored. For example, a
                        ' name configured as "annoRif" becomes "ANNORIF", and code must look for
                        ' that form.
                        Me.ColonnaAnnoRiferimento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaAnnoRiferimento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' With NotSet and a grid AutoSizeColumnsMode of None, the column keeps the
                        ' default DataGridViewColumn width of 100 pixels until someone resizes it.
                        ' With Fill, it takes a share of the free width in proportion to its
                        ' FillWeight, which also defaults to 100. Three visible fill columns
                        ' therefore get a third each.
                        Me.ColonnaAnnoRiferimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' When the cells hold Int16 values, a header click orders them
                        ' numerically, so 9 comes before 10. The same numbers held as strings
                        ' would put "10" before "9".
                        Me.ColonnaAnnoRiferimento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Columns.Add raises the grid's ColumnAdded event. Because Add comes last,
                        ' any handler for that event sees the column with its type, style, name,
                        ' tag and visibility already set.
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaAnnoRiferimento_internal)
                    ' Call number column: Int32, bold and right aligned like the year.
                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                        ColonnaNumeroChiamata_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNumeroChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Int32 allows call numbers up to 2147483647.
                        Me.ColonnaNumeroChiamata_internal.ValueType = (Convert.ToInt32(0)).GetType
                        ' The Font(prototype, style) constructor copies family and size from the
                        ' grid font and applies the new style. If that family has no bold face,
                        ' GDI+ cannot build the font and the constructor throws ArgumentException.
                        ' The rebuild then stops, and the grid keeps only the columns added before
                        ' this one.
                        Me.ColonnaNumeroChiamata_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Bold)
                        ' With no format string an Int32 prints as plain digits: 12345 shows as
                        ' "12345", and a negative value keeps its minus sign.
                        Me.ColonnaNumeroChiamata_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNumeroChiamata_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaNumeroChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Upper-casing works here as for the year. A call-number column configured
                        ' with a mixed-case name is found only by the upper-case spelling of that
                        ' name.
                        Me.ColonnaNumeroChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaNumeroChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaNumeroChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' When the values are Int32, sorting is numeric, as it is for the year.
                        ' After the first click the header shows a sort glyph, and later clicks
                        ' reverse the direction.
                        Me.ColonnaNumeroChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNumeroChiamata_internal)
                    ' Opening date column: the first of several DateTime columns sharing
                    ' FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                        ' Dates use a text box column because DataGridView has no built-in date
                        ' column type. The DateTime value is turned into display text through the
                        ' cell style's Format.
                        ColonnaDataApertura_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataApertura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' New Date is DateTime.MinValue, used only to obtain the DateTime type.
                        ' The value is never placed in the column.
                        Me.ColonnaDataApertura_internal.ValueType = (New Date).GetType
                        ' Regular keeps the grid font's own weight. The date columns therefore
                        ' differ from the bold year and call number in weight as well as in
                        ' alignment and format.
                        Me.ColonnaDataApertura_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' FormatoDataOraBreve is applied through DateTime.ToString with the cell
                        ' culture. It must be a valid DateTime format string, or painting the cell
                        ' throws FormatException. A null or DBNull date shows the cell style's
                        ' NullValue, which is empty for a text box column.
                        Me.ColonnaDataApertura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ' Dates are left aligned, unlike the numeric columns. When the format
                        ' yields strings of equal length, left alignment still keeps the parts of
                        ' each date lined up from row to row.
                        Me.ColonnaDataApertura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataApertura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataApertura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataApertura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDataApertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' After this Add the column's Index equals the number of columns already
                        ' added in this loop. For example, if the opening date is the third
                        ' non-empty position handled, its Index is 2, whatever ni was.
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataApertura_internal)
                    ' Opening operator login column: text, shown with
                    ' DataGridViewImageAndTextColumn instead of a plain text box.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                        ' The field's declared type must accept DataGridViewImageAndTextColumn.
                        ' Any code that casts it back must expect this type, not
                        ' DataGridViewTextBoxColumn.
                        ColonnaLoginOperatoreApertura_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreApertura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' A string ValueType means typed text never fails conversion the way a
                        ' number or a date can, so editing this column does not produce conversion
                        ' errors.
                        Me.ColonnaLoginOperatoreApertura_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreApertura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaLoginOperatoreApertura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' Login columns can be hidden by configuration like any other. A hidden
                        ' one is still in GrigliaDatiVB.Columns, and its field still refers to it.
                        Me.ColonnaLoginOperatoreApertura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreApertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreApertura_internal)
                    ' Next-deadline column: DateTime with FormatoDataOraBreve, left aligned.
                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                        ColonnaDataProssimaScadenza_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataProssimaScadenza_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' A DateTime ValueType lets the grid parse edited text back into a date
                        ' using the cell style's culture. Text that cannot be read as a date
                        ' raises the grid's DataError event instead of being stored.
                        Me.ColonnaDataProssimaScadenza_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' Format takes the value that FormatoDataOraBreve has at the moment of
                        ' this call. A later change to that setting does not reach columns that
                        ' are already built; they keep the old string until the method runs again.
                        Me.ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataProssimaScadenza_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataProssimaScadenza_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataProssimaScadenza_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDataProssimaScadenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' With DateTime values, automatic sorting is chronological. Preformatted
                        ' strings would sort by their text instead, so a day-first format would
                        ' order rows by day number.
                        Me.ColonnaDataProssimaScadenza_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataProssimaScadenza_internal)
                    ' Call status column: plain text box holding a string.
                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                        ' Status uses a plain text box rather than an image-and-text column, so
                        ' nothing but its text is configured for display.
                        ColonnaStatoChiamata_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaStatoChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The status arrives as text, so a header click sorts it alphabetically by
                        ' the shown value, not in any order the states might follow.
                        Me.ColonnaStatoChiamata_internal.ValueType = ("").GetType
                        Me.ColonnaStatoChiamata_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaStatoChiamata_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaStatoChiamata_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaStatoChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaStatoChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaStatoChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaStatoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaStatoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaStatoChiamata_internal)
                    ' Support group description column: text in a DataGridViewImageAndTextColumn.
                    ' Its field name has no _internal suffix, so references to it must use
                    ' ColonnaDescrizioneGruppoSupporto as written.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
                        ColonnaDescrizioneGruppoSupporto = New DataGridViewImageAndTextColumn
                        ' The Tag holds the same enum value as the Case that built it. Code that
                        ' scans columns by Tag finds this one even though its field name departs
                        ' from the _internal pattern.
                        Me.ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneGruppoSupporto.ValueType = ("").GetType
                        ' Regular style, as in every branch except the year and the call number,
                        ' which are the only two built bold.
                        Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDescrizioneGruppoSupporto.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneGruppoSupporto)
                    ' First assignment date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                        ColonnaDataPrimaAssegnazione_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataPrimaAssegnazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Each date branch pairs a DateTime ValueType with FormatoDataOraBreve,
                        ' and a new date column should set both. With an empty Format, a DateTime
                        ' shows the culture's general date-and-time pattern.
                        Me.ColonnaDataPrimaAssegnazione_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataPrimaAssegnazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataPrimaAssegnazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataPrimaAssegnazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Every branch in this method sets NotSet, so the grid-level auto-size
                        ' setting decides the width of every column at once.
                        Me.ColonnaDataPrimaAssegnazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataPrimaAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataPrimaAssegnazione_internal)
                    ' Login of the operator who made the assignment: text in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
                        ' No image is assigned to this image-and-text column here. Only its
                        ' text-related properties are set, exactly as for the text box columns.
                        ColonnaLoginOperatoreAssegnazione_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreAssegnazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaLoginOperatoreAssegnazione_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreAssegnazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Upper-casing can merge names. Two configured names that differ only in
                        ' case, such as "Login" and "LOGIN", end up as the same Name after
                        ' ToUpper.
                        Me.ColonnaLoginOperatoreAssegnazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaLoginOperatoreAssegnazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreAssegnazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAssegnazione_internal)
                    ' Login of the assigned operator: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                        ColonnaLoginOperatoreAssegnato_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreAssegnato_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The assigned-operator login is a string, like every other login column,
                        ' so header sorting orders logins alphabetically.
                        Me.ColonnaLoginOperatoreAssegnato_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreAssegnato_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaLoginOperatoreAssegnato_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaLoginOperatoreAssegnato_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreAssegnato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAssegnato_internal)
                    ' Description of the assigned operator: text in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                        ColonnaDescrizioneOperatoreAssegnato_internal = New DataGridViewImageAndTextColumn
                        ' The description of the assigned operator carries a Tag different from
                        ' the login of the same operator. The two columns stay distinguishable by
                        ' Tag alone, even if their headers look alike.
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' Visibility is read separately for each column. A configuration can hide
                        ' the operator description and show the login, or the reverse, and both
                        ' columns exist either way.
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOperatoreAssegnato_internal)
                    ' Suspension date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                        ColonnaDataSospensione_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataSospensione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' New Date only supplies the type. An empty suspension date must arrive as
                        ' Nothing or DBNull to show as blank; an actual DateTime.MinValue is
                        ' formatted and shown like any other date.
                        Me.ColonnaDataSospensione_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataSospensione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataSospensione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataSospensione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataSospensione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataSospensione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Because of NotSet, the width comes from the grid's settings. When the
                        ' grid does not size columns itself, a date formatted with
                        ' FormatoDataOraBreve may need more than the 100-pixel default width.
                        Me.ColonnaDataSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataSospensione_internal)
                    ' Suspension operator login column: a string column in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                        ColonnaLoginOperatoreSospensione_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreSospensione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The suspension login holds strings, and a header click sorts them
                        ' alphabetically, the same as the other login columns.
                        Me.ColonnaLoginOperatoreSospensione_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreSospensione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaLoginOperatoreSospensione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' The suspension login's visibility does not depend on the suspension date
                        ' or description columns. Each reads its own SwMostraColonna.
                        Me.ColonnaLoginOperatoreSospensione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreSospensione_internal)
                    ' Suspension description column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                        ' As with the other image-and-text columns, only the text appearance is
                        ' configured: string type, regular font and left alignment.
                        ColonnaDescrizioneSospensione_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneSospensione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneSospensione_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneSospensione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDescrizioneSospensione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneSospensione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' NotSet again, so the suspension description grows, shrinks or fills
                        ' along with every other column under the grid-wide mode.
                        Me.ColonnaDescrizioneSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneSospensione_internal)
                    ' Closing date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                        ColonnaDataChiusura_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataChiusura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Closing date. With DateTime values, the first ascending click puts the
                        ' earliest closings at the top.
                        Me.ColonnaDataChiusura_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataChiusura_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataChiusura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataChiusura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataChiusura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataChiusura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataChiusura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDataChiusura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares the DateTime values, not the text that
                        ' FormatoDataOraBreve produces. A format that drops the time of day
                        ' therefore still sorts by full date and time.
                        Me.ColonnaDataChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataChiusura_internal)
                    ' Closing operator login column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                        ' A new image-and-text column is built for the closing login on each call,
                        ' so settings changed on the previous instance, such as a user-dragged
                        ' width, are not carried over.
                        ColonnaLoginOperatoreChiusura_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreChiusura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaLoginOperatoreChiusura_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreChiusura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaLoginOperatoreChiusura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' Hiding the closing login by configuration leaves its cells in place, so
                        ' code can still read the login from a row even when the column is not
                        ' shown.
                        Me.ColonnaLoginOperatoreChiusura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreChiusura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreChiusura_internal)
                    ' Contract description column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                        ColonnaDescrizioneContratto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneContratto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The contract description is stored as text and given no format, so the
                        ' cell shows the string unchanged.
                        Me.ColonnaDescrizioneContratto_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneContratto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDescrizioneContratto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneContratto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' With the grid in Fill mode, this column's share of the width depends on
                        ' its FillWeight, which this method leaves at the default of 100.
                        Me.ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneContratto_internal)
                    ' Priority description column: text in a DataGridViewImageAndTextColumn. The
                    ' field name contains an accented letter, so references must spell it the same
                    ' way.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                        ' Priority descriptions are strings, so a header click orders them by
                        ' text, not by any rank the priorities might have.
                        ColonnaDescrizionePriorità_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizionePriorità_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizionePriorità_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizionePriorità_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The name comes from configuration and is upper-cased; the accented
                        ' letter in the field name has no effect on the column's Name.
                        Me.ColonnaDescrizionePriorità_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizionePriorità_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePriorità_internal)
                    ' Coverage description column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                        ' Coverage description: a string in an image-and-text column with regular
                        ' font and no format.
                        ColonnaDescrizioneCopertura_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneCopertura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneCopertura_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The header text is copied once. Changing IntestazioneColonna afterwards
                        ' does not rename the header until the method runs again.
                        Me.ColonnaDescrizioneCopertura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDescrizioneCopertura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneCopertura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneCopertura_internal)
                    ' First flag description: text in a DataGridViewImageAndTextColumn. Its notes
                    ' are a separate plain text column.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                        ' Each flag description and its notes are separate columns with separate
                        ' indexes. The configuration can place, show or hide them independently,
                        ' and they need not be adjacent.
                        ColonnaDescrizioneFlag1_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFlag1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneFlag1_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFlag1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' As for every column, the Name here is the configured NomeColonna in
                        ' upper case, so two flags configured with names differing only in case
                        ' would share a Name.
                        Me.ColonnaDescrizioneFlag1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneFlag1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneFlag1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag1_internal)
                    ' Notes for the first flag: plain text box.
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                        ' Notes use a plain text box. This method leaves WrapMode unset, so by
                        ' default a long note stays on one line and is cut off at the column edge.
                        ColonnaNoteFlag1_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNoteFlag1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Notes are plain strings and keep whatever characters they hold. An empty
                        ' string and a missing value both show as an empty cell.
                        Me.ColonnaNoteFlag1_internal.ValueType = ("").GetType
                        Me.ColonnaNoteFlag1_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaNoteFlag1_internal.DefaultCellStyle.Format = ""
                        ' Notes start at the left edge like all text columns, so they stay
                        ' readable when cut off at the right.
                        Me.ColonnaNoteFlag1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteFlag1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaNoteFlag1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaNoteFlag1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaNoteFlag1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag1_internal)
                    ' Second flag description: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                        ' The second flag's description mirrors the first: same column type,
                        ' string value, regular font, left alignment.
                        ColonnaDescrizioneFlag2_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFlag2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneFlag2_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFlag2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The second flag's name is upper-cased as well. It must differ from the
                        ' first flag's name after upper-casing if code is to tell the two apart by
                        ' Name.
                        Me.ColonnaDescrizioneFlag2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneFlag2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneFlag2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag2_internal)
                    ' Notes for the second flag: plain text box.
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                        ' Notes for the second flag: a plain text box, separate from the
                        ' description column that precedes it among the branches.
                        ColonnaNoteFlag2_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNoteFlag2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaNoteFlag2_internal.ValueType = ("").GetType
                        Me.ColonnaNoteFlag2_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaNoteFlag2_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteFlag2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteFlag2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaNoteFlag2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' Visibility of these notes is independent of the second flag's
                        ' description, so notes can be shown while the description is hidden.
                        Me.ColonnaNoteFlag2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaNoteFlag2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag2_internal)
                    ' Third flag description: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                        ' The third flag's description has the same settings as the other two flag
                        ' descriptions.
                        ColonnaDescrizioneFlag3_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFlag3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneFlag3_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFlag3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The third flag's upper-case name must not coincide with that of another
                        ' column if code looks columns up by Name.
                        Me.ColonnaDescrizioneFlag3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneFlag3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneFlag3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag3_internal)
                    ' Notes for the third flag: plain text box.
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                        ' The third flag's notes are another plain string text box, configured
                        ' exactly like the notes of the first two flags.
                        ColonnaNoteFlag3_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNoteFlag3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaNoteFlag3_internal.ValueType = ("").GetType
                        Me.ColonnaNoteFlag3_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaNoteFlag3_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteFlag3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteFlag3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Like every column, these notes stay in the grid when hidden, so their
                        ' values remain available to code that reads rows.
                        Me.ColonnaNoteFlag3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaNoteFlag3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaNoteFlag3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag3_internal)
                    ' Suspension duration column: the field is named for minutes, but the column
                    ' value type is TimeSpan. Values must be TimeSpan for FormatoIntervalloBreve
                    ' to apply. A plain number of minutes shows unformatted.
                    Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                        ' A TimeSpan value with a custom format: under a format such as hh\:mm, a
                        ' span of 1 hour 30 minutes prints as 01:30.
                        ColonnaMinutiSospensioneTotali_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaMinutiSospensioneTotali_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' New TimeSpan(0, 0, 0) is TimeSpan.Zero, used only to obtain the type.
                        Me.ColonnaMinutiSospensioneTotali_internal.ValueType = (New TimeSpan(0, 0, 0)).GetType
                        ' Custom TimeSpan formats carry no sign, so under hh\:mm a span of minus
                        ' 30 minutes prints as 00:30. Only a literal minus in the format would
                        ' show the sign.
                        Me.ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' TimeSpan custom formats differ from DateTime ones, and literal
                        ' separators must be escaped. An invalid FormatoIntervalloBreve throws
                        ' FormatException when the cell is painted.
                        Me.ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                        ' Durations are right aligned, like the other numeric columns.
                        Me.ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        ' hh is only the hours part, 0 to 23. Under hh\:mm a span of 25 hours
                        ' prints as 01:00 unless the format also includes days.
                        Me.ColonnaMinutiSospensioneTotali_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaMinutiSospensioneTotali_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaMinutiSospensioneTotali_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaMinutiSospensioneTotali_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaMinutiSospensioneTotali_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiSospensioneTotali_internal)
                    ' Call type code column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                        ' The call type code uses the image-and-text column, the only code branch
                        ' that does. The external call code below uses a plain text box.
                        ColonnaCodiceTipoChiamata_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaCodiceTipoChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaCodiceTipoChiamata_internal.ValueType = ("").GetType
                        Me.ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Format = ""
                        ' Codes are strings and left aligned, so codes of different lengths line
                        ' up on their first character.
                        Me.ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaCodiceTipoChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaCodiceTipoChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaCodiceTipoChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaCodiceTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaCodiceTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaCodiceTipoChiamata_internal)
                    ' Call type description column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA
                        ' The call type description is a separate column from the code, with its
                        ' own index and field, so either can appear without the other.
                        ColonnaDescrizioneTipoChiamata_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoChiamata_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' An upper-case Name for the description keeps it distinct from the code
                        ' column only if their configured names differ in more than letter case.
                        Me.ColonnaDescrizioneTipoChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoChiamata_internal)
                    ' Current assignment date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                        ColonnaDataAssegnazioneCorrente_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataAssegnazioneCorrente_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The current assignment date is a DateTime like the other date columns.
                        ' Nothing or DBNull shows as empty rather than as a placeholder date.
                        Me.ColonnaDataAssegnazioneCorrente_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataAssegnazioneCorrente_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataAssegnazioneCorrente_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataAssegnazioneCorrente_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Every column's width follows the grid's mode. Under Fill, adding or
                        ' hiding columns changes this column's width too.
                        Me.ColonnaDataAssegnazioneCorrente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataAssegnazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataAssegnazioneCorrente_internal)
                    ' Object type column: plain text box holding a string.
                    Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO
                        ColonnaTipoOggetto_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaTipoOggetto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The object type is kept as a string in a plain text box, so it is shown
                        ' exactly as it arrives.
                        Me.ColonnaTipoOggetto_internal.ValueType = ("").GetType
                        Me.ColonnaTipoOggetto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaTipoOggetto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaTipoOggetto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTipoOggetto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaTipoOggetto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaTipoOggetto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Because each column's width follows the grid setting, this short-valued
                        ' column is not narrowed automatically unless the grid sizes columns by
                        ' content.
                        Me.ColonnaTipoOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTipoOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTipoOggetto_internal)
                    ' Object description column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                        ' The object description uses the image-and-text column, while the object
                        ' type uses a text box; the two are built independently.
                        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneOggetto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneOggetto_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneOggetto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The configured name is upper-cased here too; it is independent of the
                        ' object type column's name.
                        Me.ColonnaDescrizioneOggetto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneOggetto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOggetto_internal)
                    ' Contact workstation description column: text in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                        ' The contact workstation description is a string in an image-and-text
                        ' column with regular font and no format.
                        ColonnaDescrizionePostazioneContatto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizionePostazioneContatto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizionePostazioneContatto_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' HeaderText is taken from configuration without change, so any case or
                        ' spacing in the configured heading appears as written.
                        Me.ColonnaDescrizionePostazioneContatto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDescrizionePostazioneContatto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizionePostazioneContatto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizionePostazioneContatto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePostazioneContatto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePostazioneContatto_internal)
                    ' The alternative-contact columns that follow (name, phone, email, address,
                    ' notes) are all plain string text boxes with no format, left aligned.
                    Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                        ' The alternative contact name is a plain string text box. Its Tag
                        ' distinguishes it from the four alternative-contact columns that follow.
                        ColonnaNomeContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNomeContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaNomeContattoAlternativo_internal.ValueType = ("").GetType
                        Me.ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNomeContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaNomeContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' Like all the alternative-contact columns, it may be hidden by
                        ' configuration and still keep its cell values.
                        Me.ColonnaNomeContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaNomeContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNomeContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNomeContattoAlternativo_internal)
                    ' The phone number is kept as a string, so leading zeros and symbols stay as
                    ' entered. Sorting is alphabetical, not numeric.
                    Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                        ColonnaTelefonoContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaTelefonoContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' A string ValueType means edited input is never parsed as a number, so
                        ' "+39 0123" or "0123-456" is kept as typed.
                        Me.ColonnaTelefonoContattoAlternativo_internal.ValueType = ("").GetType
                        Me.ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefonoContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaTelefonoContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaTelefonoContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' The phone number's width follows the grid mode, like all the other
                        ' columns.
                        Me.ColonnaTelefonoContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefonoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefonoContattoAlternativo_internal)
                    ' Alternative contact email: plain string column.
                    Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                        ColonnaEMailContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaEMailContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The email address is a string with no format, so it shows exactly as
                        ' stored.
                        Me.ColonnaEMailContattoAlternativo_internal.ValueType = ("").GetType
                        Me.ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaEMailContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaEMailContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaEMailContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Sorting email addresses is alphabetical on the whole text, so addresses
                        ' group by the part before the @ sign, not by domain.
                        Me.ColonnaEMailContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaEMailContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaEMailContattoAlternativo_internal)
                    ' Alternative contact address: plain string column.
                    Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                        ColonnaIndirizzoContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaIndirizzoContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The address is free text, kept as a single string.
                        Me.ColonnaIndirizzoContattoAlternativo_internal.ValueType = ("").GetType
                        Me.ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaIndirizzoContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaIndirizzoContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaIndirizzoContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' With WrapMode left unset, a long address stays on one line and may be
                        ' cut off at the column edge.
                        Me.ColonnaIndirizzoContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaIndirizzoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaIndirizzoContattoAlternativo_internal)
                    ' Alternative contact notes: plain string column.
                    Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                        ColonnaNoteContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNoteContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Alternative contact notes: a string text box, like the notes of the
                        ' flags and the problem.
                        Me.ColonnaNoteContattoAlternativo_internal.ValueType = ("").GetType
                        Me.ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaNoteContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaNoteContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Its width follows the grid mode. This method sets no MinimumWidth, so
                        ' the default of 5 pixels applies and the user can narrow the column
                        ' almost to nothing.
                        Me.ColonnaNoteContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteContattoAlternativo_internal)
                    ' The three problem type descriptions, levels 1 to 3, are separate
                    ' DataGridViewImageAndTextColumn columns, each with its own field and index.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1
                        ' Level 1 problem type description. Each level has its own index, so a
                        ' configuration can show any subset of the three levels, in any order.
                        ColonnaDescrizioneTipoProblema1_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoProblema1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoProblema1_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoProblema1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The configured name is upper-cased; the three levels need distinct names
                        ' if code is to find them by Name.
                        Me.ColonnaDescrizioneTipoProblema1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoProblema1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoProblema1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoProblema1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema1_internal)
                    ' Problem type, level 2: same settings as level 1.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2
                        ' The second level is built as a separate DataGridViewImageAndTextColumn
                        ' object, not a copy of the first.
                        ColonnaDescrizioneTipoProblema2_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoProblema2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoProblema2_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoProblema2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Level 2 visibility is read from its own configuration entry,
                        ' independently of levels 1 and 3.
                        Me.ColonnaDescrizioneTipoProblema2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoProblema2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoProblema2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoProblema2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema2_internal)
                    ' Problem type, level 3: same settings as level 1.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                        ' The third and last problem-type level, built like levels 1 and 2.
                        ColonnaDescrizioneTipoProblema3_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoProblema3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoProblema3_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoProblema3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The name for level 3 is upper-cased like the others; its Tag still
                        ' identifies it regardless of the name.
                        Me.ColonnaDescrizioneTipoProblema3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoProblema3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoProblema3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoProblema3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema3_internal)
                    ' Problem title: plain string text box.
                    Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                        ' The problem title is a plain string text box, with no image part.
                        ColonnaTitoloProblema_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaTitoloProblema_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaTitoloProblema_internal.ValueType = ("").GetType
                        Me.ColonnaTitoloProblema_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaTitoloProblema_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaTitoloProblema_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTitoloProblema_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The upper-case name of the title column is independent of the problem
                        ' notes column configured next.
                        Me.ColonnaTitoloProblema_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaTitoloProblema_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaTitoloProblema_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTitoloProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTitoloProblema_internal)
                    ' Problem notes: plain string text box.
                    Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                        ' Problem notes are a plain string text box. Long text stays on one line,
                        ' since WrapMode is not set here.
                        ColonnaNoteProblema_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNoteProblema_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaNoteProblema_internal.ValueType = ("").GetType
                        Me.ColonnaNoteProblema_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaNoteProblema_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteProblema_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteProblema_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Each notes column gets its own upper-case name. The several notes
                        ' columns in this grid are told apart by Name or Tag, not by type.
                        Me.ColonnaNoteProblema_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaNoteProblema_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaNoteProblema_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteProblema_internal)
                    ' Support group type descriptions, levels 1 and 2: text in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1
                        ' Level 1 support group type description: an image-and-text column with
                        ' string values.
                        ColonnaDescrizioneTipoGruppoSupporto1_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The configured name is upper-cased; level 1 and level 2 need different
                        ' names to be found separately by Name.
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto1_internal)
                    ' Support group type, level 2: same settings as level 1.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                        ' Level 2 is a separate column with its own field, index and configuration
                        ' entry.
                        ColonnaDescrizioneTipoGruppoSupporto2_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Visibility of level 2 is independent of level 1, so the grid can show
                        ' either level alone.
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto2_internal)
                    ' Cancellation date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO
                        ColonnaDataAnnullamento_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataAnnullamento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Cancellation date: DateTime with the shared short date-time format.
                        ' Empty values must arrive as Nothing or DBNull to show blank.
                        Me.ColonnaDataAnnullamento_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataAnnullamento_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataAnnullamento_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataAnnullamento_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataAnnullamento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataAnnullamento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataAnnullamento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Under the grid's auto-size mode, the cancellation date is sized like the
                        ' other date columns.
                        Me.ColonnaDataAnnullamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataAnnullamento_internal)
                    ' Cancellation operator login column: text in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                        ' The cancellation login is another image-and-text column with string
                        ' values and regular font.
                        ColonnaLoginOperatoreAnnullamento_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreAnnullamento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaLoginOperatoreAnnullamento_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreAnnullamento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Its visibility comes only from its own configuration entry, not from
                        ' that of the cancellation date.
                        Me.ColonnaLoginOperatoreAnnullamento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaLoginOperatoreAnnullamento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreAnnullamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAnnullamento_internal)
                    ' First processing date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                        ColonnaDataPrimaLavorazione_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataPrimaLavorazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' First processing date: DateTime, formatted with FormatoDataOraBreve as
                        ' read at this call.
                        Me.ColonnaDataPrimaLavorazione_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataPrimaLavorazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataPrimaLavorazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataPrimaLavorazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Width follows the grid setting, like every column built by this method.
                        Me.ColonnaDataPrimaLavorazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataPrimaLavorazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataPrimaLavorazione_internal)
                    ' Current processing date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                        ColonnaDataLavorazioneCorrente_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataLavorazioneCorrente_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Current processing date: same DateTime type and format as the first
                        ' processing date, but a separate column with its own Tag.
                        Me.ColonnaDataLavorazioneCorrente_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataLavorazioneCorrente_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataLavorazioneCorrente_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataLavorazioneCorrente_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Under Fill mode the two processing dates share width equally, since both
                        ' keep the default FillWeight.
                        Me.ColonnaDataLavorazioneCorrente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataLavorazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataLavorazioneCorrente_internal)
                    ' Total processing duration: TimeSpan with FormatoIntervalloBreve, right
                    ' aligned. The same rules apply as for the suspension duration, despite the
                    ' field being named for minutes.
                    Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                        ColonnaMinutiLavorazioneTotale_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaMinutiLavorazioneTotale_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' TimeSpan values sort by length. Under a format that hides days, 1 day 2
                        ' hours shows as 02:00 but still sorts after 23 hours, shown as 23:00.
                        Me.ColonnaMinutiLavorazioneTotale_internal.ValueType = (New TimeSpan(0, 0, 0)).GetType
                        Me.ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' Both duration columns read FormatoIntervalloBreve during the same call,
                        ' so within one build they always share the same interval format.
                        Me.ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                        ' With an interval format of fixed width, right alignment lines up hours
                        ' and minutes vertically down the column.
                        Me.ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaMinutiLavorazioneTotale_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaMinutiLavorazioneTotale_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaMinutiLavorazioneTotale_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaMinutiLavorazioneTotale_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaMinutiLavorazioneTotale_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiLavorazioneTotale_internal)
                    ' Solution type descriptions, levels 1 to 3: text in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1
                        ' Level 1 solution type description: a string in an image-and-text column
                        ' with no format.
                        ColonnaDescrizioneTipoSoluzione1_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The upper-case name and the enum Tag both identify this level; Tag does
                        ' not depend on the configured name.
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoSoluzione1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione1_internal)
                    ' Solution type, level 2: same settings as level 1.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2
                        ' Level 2 of the solution type is an independent column with its own
                        ' field.
                        ColonnaDescrizioneTipoSoluzione2_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Its name must differ from those of levels 1 and 3 after upper-casing for
                        ' Name lookups to tell them apart.
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoSoluzione2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione2_internal)
                    ' Solution type, level 3: same settings as level 1.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                        ' Level 3 of the solution type, the last of the three solution levels.
                        ColonnaDescrizioneTipoSoluzione3_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' As with the other levels, a hidden level 3 stays in the grid and keeps
                        ' its values.
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoSoluzione3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione3_internal)
                    ' Solution notes: plain string text box.
                    Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                        ' Solution notes: a plain string text box, configured like the other notes
                        ' columns.
                        ColonnaNoteSoluzione_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaNoteSoluzione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaNoteSoluzione_internal.ValueType = ("").GetType
                        Me.ColonnaNoteSoluzione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaNoteSoluzione_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteSoluzione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteSoluzione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The upper-case name keeps solution notes addressable by Name, separately
                        ' from problem notes and flag notes.
                        Me.ColonnaNoteSoluzione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaNoteSoluzione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaNoteSoluzione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteSoluzione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteSoluzione_internal)
                    ' Evaluation date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE
                        ColonnaDataValutazione_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataValutazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Evaluation date: DateTime with the shared short date-time format, left
                        ' aligned.
                        Me.ColonnaDataValutazione_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataValutazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataValutazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataValutazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataValutazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataValutazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataValutazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' Sized under the grid-wide auto-size mode, like all the date columns.
                        Me.ColonnaDataValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataValutazione_internal)
                    ' Evaluation operator login column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                        ' The evaluation login uses an image-and-text column, like every login
                        ' column in this method.
                        ColonnaLoginOperatoreValutazione_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreValutazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaLoginOperatoreValutazione_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreValutazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The upper-case name identifies the evaluation login separately from the
                        ' evaluation score column that follows.
                        Me.ColonnaLoginOperatoreValutazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaLoginOperatoreValutazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreValutazione_internal)
                    ' Evaluation column: Byte, right aligned, no format.
                    Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                        ColonnaValutazione_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaValutazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Byte holds 0 to 255, so an evaluation score must fall in that range. A
                        ' negative or larger value is outside this ValueType.
                        Me.ColonnaValutazione_internal.ValueType = (CByte(0)).GetType
                        ' Regular font; the evaluation score is not bold, unlike the year and the
                        ' call number, although all three are right-aligned numbers.
                        Me.ColonnaValutazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' With no format, a Byte of 7 prints as "7", with no padding or decimals.
                        ' When editing is allowed, typing 300 cannot be parsed into a Byte and
                        ' raises the grid's DataError event.
                        Me.ColonnaValutazione_internal.DefaultCellStyle.Format = ""
                        ' Right alignment lines up scores of one, two and three digits at their
                        ' last digit.
                        Me.ColonnaValutazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaValutazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaValutazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaValutazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' When the cells hold Byte values, sorting is numeric, so 10 comes after 9
                        ' rather than before it as text would.
                        Me.ColonnaValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaValutazione_internal)
                    ' Support supplier description column: text in a
                    ' DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                        ' Support supplier description: a string in an image-and-text column with
                        ' regular font and no format.
                        ColonnaDescrizioneFornitoreSupporto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.ValueType = ("").GetType
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' The configured name is upper-cased here as for every column; the
                        ' supplier column is found by that form.
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFornitoreSupporto_internal)
                    ' External call code: kept as a string, so codes with letters or leading zeros
                    ' show unchanged.
                    Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                        ' The external call code uses a plain text box, unlike the internal call
                        ' number, which is an Int32 column.
                        ColonnaCodiceChiamataEsterna_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaCodiceChiamataEsterna_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' A string type means edited codes are not parsed, so "00123" keeps its
                        ' leading zeros. Codes sort as text, so "100" comes before "20".
                        Me.ColonnaCodiceChiamataEsterna_internal.ValueType = ("").GetType
                        Me.ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaCodiceChiamataEsterna_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' An upper-case Name, as for all columns; codes with mixed-case configured
                        ' names are still found only in upper case.
                        Me.ColonnaCodiceChiamataEsterna_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaCodiceChiamataEsterna_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaCodiceChiamataEsterna_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaCodiceChiamataEsterna_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaCodiceChiamataEsterna_internal)
                    ' Activity deadline column: DateTime with FormatoDataOraBreve. The field name
                    ' contains an accented letter.
                    Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                        ' Activity deadline: DateTime with FormatoDataOraBreve, left aligned,
                        ' built like the other date columns.
                        ColonnaDataScadenzaAttività_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataScadenzaAttività_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDataScadenzaAttività_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' FormatoDataOraBreve must be a valid DateTime format, as for the other
                        ' dates. The value is read at this call, so all date columns of one build
                        ' share it.
                        Me.ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataScadenzaAttività_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataScadenzaAttività_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataScadenzaAttività_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDataScadenzaAttività_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataScadenzaAttività_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataScadenzaAttività_internal)
                    ' Completion percentage column: Byte, right aligned.
                    Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                        ColonnaPercentualeCompletamento_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaPercentualeCompletamento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Byte covers 0 to 255, which includes the whole 0 to 100 percentage
                        ' range. With an empty Format, no percent sign is added, so 75 shows as
                        ' "75".
                        Me.ColonnaPercentualeCompletamento_internal.ValueType = (CByte(0)).GetType
                        Me.ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' Values 101 to 255 also fit the Byte type and show as typed. Only values
                        ' outside 0 to 255 fail to parse when edited.
                        Me.ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Format = ""
                        ' Right alignment puts 5, 50 and 100 flush right, so units, tens and
                        ' hundreds line up.
                        Me.ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaPercentualeCompletamento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaPercentualeCompletamento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaPercentualeCompletamento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaPercentualeCompletamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Numeric sorting when the cells hold Byte values: 100 follows 99, instead
                        ' of falling between 10 and 11 as text would sort.
                        Me.ColonnaPercentualeCompletamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaPercentualeCompletamento_internal)
                    ' Last modification date column: DateTime with FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_MODIFICA
                        ColonnaDataModifica_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataModifica_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Modification date: DateTime, with the same format as the other dates.
                        Me.ColonnaDataModifica_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataModifica_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataModifica_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataModifica_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataModifica_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataModifica_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        ' The width of the modification date follows the grid-wide mode, as for
                        ' every column.
                        Me.ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataModifica_internal)
                    ' Modifying operator login column: text in a DataGridViewImageAndTextColumn.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                        ' The modifying operator's login is the last login column among the
                        ' branches, again an image-and-text column with string values.
                        ColonnaLoginOperatoreModifica_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaLoginOperatoreModifica_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaLoginOperatoreModifica_internal.ValueType = ("").GetType
                        Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        ' Its upper-case name distinguishes it from the other login columns,
                        ' provided the configured names differ in more than letter case.
                        Me.ColonnaLoginOperatoreModifica_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaLoginOperatoreModifica_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreModifica_internal)
                    ' The last three columns are limit dates (response, start of processing, fix).
                    ' All are DateTime with FormatoDataOraBreve, left aligned.
                    Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                        ColonnaDataResponseLimite_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataResponseLimite_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' Response limit date: DateTime with FormatoDataOraBreve. An empty limit
                        ' should arrive as Nothing or DBNull so that the cell stays blank.
                        Me.ColonnaDataResponseLimite_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataResponseLimite_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataResponseLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataResponseLimite_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataResponseLimite_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataResponseLimite_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' Each limit date is shown or hidden by its own SwMostraColonna,
                        ' independently of the other two limits.
                        Me.ColonnaDataResponseLimite_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDataResponseLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataResponseLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataResponseLimite_internal)
                    ' Start-of-processing limit date: same settings as the response limit.
                    Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                        ColonnaDataStartProcessingLimite_internal = New DataGridViewTextBoxColumn
                        Me.ColonnaDataStartProcessingLimite_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        ' The start-processing limit is a DateTime column like the response limit,
                        ' with a Tag of its own.
                        Me.ColonnaDataStartProcessingLimite_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        Me.ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataStartProcessingLimite_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataStartProcessingLimite_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        ' Its visibility is independent of the response limit's, so any
                        ' combination of the three limits can be shown.
                        Me.ColonnaDataStartProcessingLimite_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDataStartProcessingLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataStartProcessingLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataStartProcessingLimite_internal)
                    ' Fix limit date: same settings as the response limit. Being last among the
                    ' cases has no effect on order; position comes only from ColonnaPerOrdine.
                    Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                        ColonnaDataFixLimite_internal = New DataGridViewTextBoxColumn
                        ' The DATA_FIX_LIMITE column stores its own enum value in Tag, like every
                        ' column built here.
                        Me.ColonnaDataFixLimite_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IndiceColonna
                        Me.ColonnaDataFixLimite_internal.ValueType = (New Date).GetType
                        Me.ColonnaDataFixLimite_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' The same FormatoDataOraBreve string as every other date column, read at
                        ' this call.
                        Me.ColonnaDataFixLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        Me.ColonnaDataFixLimite_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataFixLimite_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).IntestazioneColonna
                        Me.ColonnaDataFixLimite_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).NomeColonna.ToUpper
                        Me.ColonnaDataFixLimite_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(ni).SwMostraColonna
                        Me.ColonnaDataFixLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataFixLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The last Add in the loop body. Once the loop ends, GrigliaDatiVB holds
                        ' one column for each non-empty position whose IndiceColonna matched a
                        ' branch, in position order.
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataFixLimite_internal)
                End Select
            End If
        Next

    End Sub

#End Region

End Class

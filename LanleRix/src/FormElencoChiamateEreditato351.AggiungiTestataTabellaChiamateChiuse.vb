' Turns the user's saved layout for the closed-calls list into live columns of GrigliaDatiVB. A
' single override walks the display positions of TabellaChiamateChiuse_internal in ascending
' order, finds which logical column sits at each one, and runs the matching Select branch. That
' branch creates a fresh column object, fills it from the configuration entry and appends it to
' the grid. Each branch also stores its column in a form-level field, so other code can reach a
' column directly instead of searching the collection. A field whose index is absent from the
' current layout keeps the column object from an earlier call, and that object is no longer in
' GrigliaDatiVB.Columns. Display formats for date and duration columns are read from
' ChiaviRegistro_public while the columns are built.
Imports LanleRix.ModuliComuni.Classi
Imports LanleRix.ModuliComuni.Moduli
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware.Moduli
Imports LanleRix.ModuliStampa.Forms
Imports LanleRix.ModuliStampa.Moduli
Imports LanleRix.ModuliStampa.Classi
Imports LanleRix.Registry.Classi
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.Struttura.Classi


Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Rebuilds every column of the closed-calls grid from the TabellaChiamateChiuse configuration,
    ''' one grid column per configured position, in position order. For each column it sets the
    ''' value type, font, format, alignment, header, name, visibility, sizing and sort mode. The
    ''' rows loaded afterwards must provide values matching the types declared here.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaChiamateChiuse()
        ' Clearing first makes the method repeatable; without it, a second call would append a
        ' second full set of columns after the first. Removing every column of an unbound grid
        ' also removes its rows, so rows have to be loaded after this method runs, never before.
        GrigliaDatiVB.Columns.Clear()
        ' NumColonna is a display position, not a column identity, and both bounds are inclusive.
        ' Grid columns are appended in this order, so the left-to-right order of the grid follows
        ' the user's chosen order. Empty positions are skipped without leaving a gap, so a grid
        ' column index can differ from its position number. For example, if the third position is
        ' empty, the column configured at the fourth position ends up at grid index 2. Code that
        ' needs a particular column should find it by Tag or Name, never by NumColonna.
        For NumColonna As Integer = TabellaChiamateChiuse_internal.PRIMA_COLONNA To TabellaChiamateChiuse_internal.ULTIMA_COLONNA
            ' A position with no column configured is skipped, which is what allows the order
            ' table to contain holes. ColonnaPerOrdine(NumColonna) is read again on every property
            ' line of the branch, so it must return the same entry throughout one iteration.
            If (TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna) Is Nothing) = False Then
                ' Only the indexes listed in this Select produce a column. There is no Case Else,
                ' so an IndiceColonna with no matching branch is silently dropped and the grid has
                ' one column fewer than the configuration has entries. If the same IndiceColonna
                ' is configured at two positions, two grid columns are added, and the form field
                ' for that index keeps only the one built last.
                Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                    ' This first branch sets the shape that every other branch repeats. It builds
                    ' one new column object, copies its Tag, header, Name and visibility from the
                    ' configuration entry, picks a value type, font, format and alignment that
                    ' suit the data, and then appends the column. A new logical column needs a
                    ' Case of this same shape. A column assigned to a field without a Columns.Add
                    ' call stays out of the grid, although the field still refers to it.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                        '-----------------------------------------------
                        ColonnaDescrizioneOrganizzazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The Tag carries the logical column index, which stays the same whatever
                        ' position, header text or name the configuration gives the column. It is
                        ' therefore the stable key for mapping a grid column back to its meaning.
                        ' Every branch below sets it the same way, and a new branch must do so
                        ' too.
                        ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Declares the cell type as String; the new String instance serves only to
                        ' obtain the type. Because a string is not IFormattable, the format set on
                        ' the next lines does not change how it is shown.
                        ColonnaDescrizioneOrganizzazione_internal.ValueType = New String("").GetType
                        ' FontStyle.Regular is zero, so ORing it leaves the grid's own style
                        ' unchanged. The column uses exactly the grid font, held in a separate
                        ' Font instance. To emphasise a column, OR in another flag, as the year
                        ' and call-number columns do with Bold.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format string is set, so the value is shown through its default
                        ' conversion to text.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                        ' Text columns are aligned left. The numeric and duration columns further
                        ' down are aligned right so their digits line up.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The caption comes from the configuration, so what the user reads can
                        ' change without touching this code. The Tag, not the header, identifies
                        ' the column.
                        ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' Name is the upper-case form of NomeColonna. Any case-sensitive
                        ' comparison against it must upper-case the configured name first; a
                        ' configured "DataApertura" is stored here as "DATAAPERTURA". NomeColonna
                        ' must not be Nothing, or ToUpper throws a NullReferenceException for that
                        ' position and the rest of the loop is never reached.
                        ColonnaDescrizioneOrganizzazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ' Hidden columns are still created and added; SwMostraColonna only
                        ' controls whether the column is shown. The grid therefore keeps the same
                        ' set of columns whether or not they are visible. Values can be written
                        ' into a hidden column, and setting Visible later is enough to reveal it.
                        ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ' NotSet means the column follows the grid's AutoSizeColumnsMode instead
                        ' of setting its own sizing. Every column here does the same, so sizing is
                        ' decided in one place on the grid.
                        ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets the user sort by clicking the header, and the sort
                        ' compares the values stored in the cells. Filling cells with values of
                        ' the declared ValueType is what gives numeric or chronological order
                        ' instead of alphabetical order. Windows Forms rejects a column with
                        ' Automatic sorting while the grid's SelectionMode is FullColumnSelect or
                        ' ColumnHeaderSelect, so this grid cannot use those selection modes.
                        ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Add appends at the end of the collection, so each column lands after
                        ' those built at earlier positions.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)
                    ' The reference year is bold and right-aligned, the same as the call number
                    ' that follows.
                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                        '-----------------------------------------------
                        ColonnaAnnoRiferimento_internal = New DataGridViewTextBoxColumn
                        ' Tag, like every other property in the branch, is set before Columns.Add.
                        ' Any handler of the grid's ColumnAdded event therefore sees a finished
                        ' column, with its Tag, Name and header already in place.
                        ColonnaAnnoRiferimento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' New Int16() is used only to obtain the type. Its range, -32768 to 32767,
                        ' covers any year, but a value such as 40000 cannot be parsed into this
                        ' column.
                        ColonnaAnnoRiferimento_internal.ValueType = New Int16().GetType
                        ' Bold is ORed onto the grid's current style, so if the grid font is
                        ' already italic, this column shows bold italic.
                        ColonnaAnnoRiferimento_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        ' An Int16 shown with an empty format uses its general form, so the year
                        ' appears as plain digits with no group separator, for example 2023 rather
                        ' than 2,023.
                        ColonnaAnnoRiferimento_internal.DefaultCellStyle.Format = ""
                        ' Right alignment keeps years of equal length in line with the numeric
                        ' columns.
                        ColonnaAnnoRiferimento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' The caption is copied exactly as configured, with no change of case,
                        ' unlike Name on the next line. Because the caption is only what users
                        ' read, two positions may carry the same caption without disturbing
                        ' lookups by Tag.
                        ColonnaAnnoRiferimento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' ToUpper with no culture argument follows the current culture, so the
                        ' same NomeColonna can produce different Names on machines with different
                        ' regional settings. Under a Turkish culture, for instance, a lower-case i
                        ' becomes a dotted capital İ rather than I.
                        ColonnaAnnoRiferimento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ' A hidden year column still exists in the collection. Code that writes
                        ' the year into each row can do so without checking whether the user chose
                        ' to show it.
                        ColonnaAnnoRiferimento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaAnnoRiferimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' A click on this header reorders whole rows by their Int16 values. Column
                        ' positions and the form fields that point at columns are not affected by
                        ' the sort.
                        ColonnaAnnoRiferimento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Add gives the column an Index equal to the number of columns already in
                        ' the grid. Its Index matches its position number minus the first position
                        ' only when no earlier position was skipped.
                        GrigliaDatiVB.Columns.Add(ColonnaAnnoRiferimento_internal)
                    ' The call number is an integer column, bold and right-aligned like the
                    ' reference year.
                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaNumeroChiamata_internal = New DataGridViewTextBoxColumn
                        ' Tag holds the index as an Object. Code that reads it back has to convert
                        ' it to the type of IndiceColonna before using it as an index again.
                        ColonnaNumeroChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Int32 goes up to 2,147,483,647. As Int32 values, the cells sort
                        ' numerically, so call 9 comes before call 10, an order that text
                        ' comparison would reverse.
                        ColonnaNumeroChiamata_internal.ValueType = New Int32().GetType
                        ' This is the same Bold combination as the year column, so both are
                        ' rendered with one weight.
                        ColonnaNumeroChiamata_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        ' The style values are FontStyle flags: Regular is 0, Bold is 1 and Italic
                        ' is 2. A grid style of Italic (2) Or Bold (1) gives 3, bold italic. A
                        ' grid that is already Bold stays at 1, because ORing a flag that is
                        ' already set changes nothing.
                        ColonnaNumeroChiamata_internal.DefaultCellStyle.Format = ""
                        ' DefaultCellStyle alignment reaches the data cells only. The header
                        ' caption keeps the alignment of the grid's column header style, so a
                        ' right-aligned number column can still have a caption placed elsewhere.
                        ColonnaNumeroChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' If another position is configured with the same NomeColonna, both grid
                        ' columns end up with the same upper-case Name. A lookup by that name can
                        ' then return only one of them.
                        ColonnaNumeroChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ' Visibility is taken from the configuration at build time. Changing
                        ' Visible later through ColonnaNumeroChiamata_internal changes the grid at
                        ' once, because the field and the collection hold the same column object.
                        ColonnaNumeroChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNumeroChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' With Automatic sorting, the header shows a sort glyph after a click, and
                        ' a second click on the same header reverses the order.
                        ColonnaNumeroChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' From here on, the field ColonnaNumeroChiamata_internal and the grid
                        ' share one column object. The next rebuild creates a new object and
                        ' points the field at it, and the old object is left outside any grid.
                        GrigliaDatiVB.Columns.Add(ColonnaNumeroChiamata_internal)
                    ' The opening date is a Date column, left-aligned like every other timestamp
                    ' in this grid.
                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                        '-----------------------------------------------
                        ColonnaDataApertura_internal = New DataGridViewTextBoxColumn
                        ' The Tag is copied from the same configuration entry whose IndiceColonna
                        ' selected this Case, so in this branch it always equals DATA_APERTURA.
                        ColonnaDataApertura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The Format string is applied only when the cell actually holds a Date,
                        ' which is an IFormattable value. If the cells are filled with already
                        ' formatted strings instead, both this format and chronological sorting
                        ' are lost. Under text comparison, 10/01 would sort before 9/01.
                        ColonnaDataApertura_internal.ValueType = New Date().GetType
                        ' Date columns keep the grid's own weight. Only the year and the call
                        ' number are drawn in Bold anywhere in this method.
                        ColonnaDataApertura_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The format is read from ChiaviRegistro at the moment the column is
                        ' built. A later change to that setting reaches the grid only on the next
                        ' rebuild. Every date column in this method uses this same short date-time
                        ' format.
                        ColonnaDataApertura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataApertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataApertura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' The Name of a date column has no link to its format string. Renaming
                        ' NomeColonna in the configuration changes the key for name lookups but
                        ' not how the dates look.
                        ColonnaDataApertura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ' A cell of this column left holding Nothing or DBNull shows the style's
                        ' NullValue, empty text by default, instead of a formatted date. A Visual
                        ' Basic Date variable assigned Nothing, by contrast, holds the minimum
                        ' Date value, and that value is formatted and shown like any other date.
                        ColonnaDataApertura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataApertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' The sort compares full Date values, time included, whatever the format
                        ' shows. Two calls opened on the same day are therefore still ordered by
                        ' their time of opening.
                        ColonnaDataApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' This column joins the grid with the Index that follows the columns added
                        ' at earlier positions. Anything that fills it must do so after this
                        ' method has finished.
                        GrigliaDatiVB.Columns.Add(ColonnaDataApertura_internal)
                    ' The opening operator login uses the image-and-text column type, as the other
                    ' operator logins and most descriptions do.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                        '-----------------------------------------------
                        ColonnaLoginOperatoreApertura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' DataGridViewImageAndTextColumn comes from LanleRix.ImageControls. It is
                        ' passed to the same Columns.Add as the text box columns, and that
                        ' single-argument Add takes a DataGridViewColumn, so this type is a
                        ' DataGridViewColumn itself.
                        ColonnaLoginOperatoreApertura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' New String("").GetType returns the same Type object as GetType(String).
                        ' Every text branch in this method declares its type in this form.
                        ColonnaLoginOperatoreApertura_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' An empty format applies no conversion to text values, so a login is
                        ' displayed with exactly the case and spacing it was loaded with.
                        ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreApertura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' Upper-casing affects only the column Name. Login values in the cells
                        ' keep their own case.
                        ColonnaLoginOperatoreApertura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreApertura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ' NotSet lets the grid's AutoSizeColumnsMode decide how wide a login
                        ' column becomes. A column-level mode set here would override the grid for
                        ' this column alone.
                        ColonnaLoginOperatoreApertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The opening-operator login now sits in the grid after every column
                        ' configured at an earlier position.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreApertura_internal)
                    ' The next deadline is a Date column with the shared short date-time format.
                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                        '-----------------------------------------------

                        ColonnaDataProssimaScadenza_internal = New DataGridViewTextBoxColumn
                        ' As in every branch, the Tag is set before anything else is configured.
                        ' Its value is the only one of the column's properties that identifies it
                        ' as PROSSIMA_SCADENZA whatever the user calls the header.
                        ColonnaDataProssimaScadenza_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Holding Date values here is what lets the column sort by deadline
                        ' instead of by the text of the date.
                        ColonnaDataProssimaScadenza_internal.ValueType = New Date().GetType
                        ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' FormatoDataOraBreve shapes only the display. The stored Date keeps its
                        ' full precision, so under a format without seconds, two deadlines a few
                        ' seconds apart still sort in their true order.
                        ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataProssimaScadenza_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is what a lookup by name must use to find the
                        ' next-deadline column, whatever caption the user sees.
                        ColonnaDataProssimaScadenza_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataProssimaScadenza_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataProssimaScadenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataProssimaScadenza_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The next-deadline column is added here. It is filled only when rows are
                        ' loaded after this method returns.
                        GrigliaDatiVB.Columns.Add(ColonnaDataProssimaScadenza_internal)
                    ' The call state is a plain text column, unlike the image-and-text columns
                    ' used for most descriptions.
                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaStatoChiamata_internal = New DataGridViewTextBoxColumn
                        ' The object stored in ColonnaStatoChiamata_internal is a plain
                        ' DataGridViewTextBoxColumn, not the image-and-text type used for logins
                        ' and most descriptions. Code reading the field gets a text box column.
                        ColonnaStatoChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Declaring String means that, if the grid allows editing, typed text is
                        ' kept as it is, with no parsing into another type.
                        ColonnaStatoChiamata_internal.ValueType = New String("").GetType
                        ColonnaStatoChiamata_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaStatoChiamata_internal.DefaultCellStyle.Format = ""
                        ' Left alignment puts the first letter of each state in one vertical line,
                        ' which is easier to scan for words of different lengths.
                        ColonnaStatoChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaStatoChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaStatoChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaStatoChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaStatoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares the text of each state, so the order follows the
                        ' captions alphabetically, not the order in which states occur during a
                        ' call's life.
                        ColonnaStatoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The state column is added after the columns at earlier positions. Its
                        ' field keeps pointing at it until the next rebuild replaces the object.
                        GrigliaDatiVB.Columns.Add(ColonnaStatoChiamata_internal)

                    ' The support group description uses the image-and-text column type and holds
                    ' a String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
                        '-----------------------------------------------
                        ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' This branch assigns ColonnaDescrizioneGruppoSupporto, whose name, unlike
                        ' the other fields filled here, has no _internal ending. Code that reaches
                        ' this column through its field must use that exact name.
                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = New String("").GetType
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format is given, so the support group text appears exactly as stored
                        ' in the cell.
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' The support group column is found by this upper-case Name or by its Tag.
                        ' Its grid index depends on how many earlier positions were filled.
                        ColonnaDescrizioneGruppoSupporto.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        ' After this Add, ColonnaDescrizioneGruppoSupporto and the grid share one
                        ' column object, as in every other branch.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                        '-----------------------------------------------
                        ColonnaDataPrimaAssegnazione_internal = New DataGridViewTextBoxColumn
                        ' The first assignment date is a Date column. Like the other timestamps,
                        ' its format only applies to Date cell values.
                        ColonnaDataPrimaAssegnazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' If the grid allows editing, text typed into a cell is parsed back into
                        ' this declared type. Text that does not read as a Date raises the grid's
                        ' DataError event instead of storing a value.
                        ColonnaDataPrimaAssegnazione_internal.ValueType = New Date().GetType
                        ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' FormatoDataOraBreve is read again for each date column. All the date
                        ' columns agree as long as the setting does not change while the loop
                        ' runs.
                        ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataPrimaAssegnazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataPrimaAssegnazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ' Hiding the first-assignment date does not remove it. Rows can still
                        ' carry the value, and the column still counts in Columns.Count.
                        ColonnaDataPrimaAssegnazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataPrimaAssegnazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting on the first-assignment date compares Date values. A row with no
                        ' value takes its place among the others according to the grid's handling
                        ' of empty cells, not by any date.
                        ColonnaDataPrimaAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The first-assignment date column is added here, at the end of the
                        ' columns built so far.
                        GrigliaDatiVB.Columns.Add(ColonnaDataPrimaAssegnazione_internal)

                    ' The login of the operator who made the assignment uses the image-and-text
                    ' column type.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE

                        '-----------------------------------------------
                        ColonnaLoginOperatoreAssegnazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The login of the operator who made the assignment and the login of the
                        ' assigned operator, built in the next branch, go to two different fields.
                        ' Both can therefore be in the grid at once.
                        ColonnaLoginOperatoreAssegnazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnazione_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' With an empty format, the text shown is the stored login unchanged.
                        ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' Each upper-cased Name is built from its own configuration entry. Keeping
                        ' NomeColonna different for the two assignment logins keeps their name
                        ' lookups apart.
                        ColonnaLoginOperatoreAssegnazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreAssegnazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ' This login column takes its width rules from the grid, like every column
                        ' built in this method.
                        ColonnaLoginOperatoreAssegnazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The assigning-operator login is appended after the columns at earlier
                        ' positions.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnazione_internal)

                    ' The login of the assigned operator is kept separate from the login of the
                    ' operator who made the assignment; both columns hold strings.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                        '-----------------------------------------------
                        ColonnaLoginOperatoreAssegnato_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The assigned-operator login keeps its own Tag,
                        ' LOGIN_OPERATORE_ASSEGNATO. That value tells it apart from the assigning
                        ' operator's login, even if both share a caption.
                        ColonnaLoginOperatoreAssegnato_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnato_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                        ' Left alignment keeps this login in line with the other operator logins,
                        ' which all use MiddleLeft.
                        ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnato_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the assigned-operator
                        ' login.
                        ColonnaLoginOperatoreAssegnato_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ' Like the other columns, the assigned-operator login can be created
                        ' hidden and revealed later by setting Visible on
                        ' ColonnaLoginOperatoreAssegnato_internal.
                        ColonnaLoginOperatoreAssegnato_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreAssegnato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The assigned-operator login is added. If the same index is configured at
                        ' a second position, this field ends up holding only the column built
                        ' last.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnato_internal)
                    ' The assigned operator description sits next to the login column and holds a
                    ' String in an image-and-text column.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                        '-----------------------------------------------
                        ColonnaDescrizioneOperatoreAssegnato_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The assigned operator's description is a separate column from the
                        ' assigned operator's login. Each keeps its own Tag and field, and the
                        ' configuration decides whether they sit side by side.
                        ColonnaDescrizioneOperatoreAssegnato_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneOperatoreAssegnato_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The description is shown as stored, with no format applied to the
                        ' string.
                        ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOperatoreAssegnato_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the assigned-operator
                        ' description.
                        ColonnaDescrizioneOperatoreAssegnato_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneOperatoreAssegnato_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ' NotSet leaves the width of this description to the grid-wide sizing
                        ' mode.
                        ColonnaDescrizioneOperatoreAssegnato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The description column is appended, and
                        ' ColonnaDescrizioneOperatoreAssegnato_internal keeps the reference until
                        ' the next rebuild.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperatoreAssegnato_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaDataSospensione_internal = New DataGridViewTextBoxColumn
                        ' The suspension date is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataSospensione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Date is the declared type, so sorting and the shared format work only
                        ' when the loader puts Date values into these cells.
                        ColonnaDataSospensione_internal.ValueType = New Date().GetType
                        ColonnaDataSospensione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The same short date-time format is used as for the opening date, so a
                        ' suspension and an opening show their times alike.
                        ColonnaDataSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataSospensione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataSospensione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' The upper-cased NomeColonna identifies the suspension date for lookups
                        ' by name.
                        ColonnaDataSospensione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataSospensione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting orders rows by suspension time. Rows where the call
                        ' was never suspended take their place according to the grid's handling of
                        ' empty cells.
                        ColonnaDataSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The suspension date column is appended after the columns already built.
                        GrigliaDatiVB.Columns.Add(ColonnaDataSospensione_internal)
                    ' The suspension operator login uses the image-and-text column type and holds
                    ' a String.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaLoginOperatoreSospensione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The suspension operator's login is stored in
                        ' ColonnaLoginOperatoreSospensione_internal. It is an image-and-text
                        ' column like the other operator logins.
                        ColonnaLoginOperatoreSospensione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreSospensione_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreSospensione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the suspension-operator
                        ' login.
                        ColonnaLoginOperatoreSospensione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreSospensione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ' As with the other columns, width comes from the grid-wide sizing mode.
                        ColonnaLoginOperatoreSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The suspension login column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreSospensione_internal)
                    ' The suspension description uses the image-and-text column type.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaDescrizioneSospensione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The suspension description has its own Tag, DESCRIZIONE_SOSPENSIONE,
                        ' separate from the suspension date and the suspension login. Each of the
                        ' three can be placed, shown or hidden on its own.
                        ColonnaDescrizioneSospensione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneSospensione_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The description text is displayed unchanged, since no format applies to
                        ' strings.
                        ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSospensione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the suspension
                        ' description.
                        ColonnaDescrizioneSospensione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneSospensione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting orders rows by the wording of the suspension description.
                        ColonnaDescrizioneSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The suspension description column is appended after the columns at
                        ' earlier positions.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSospensione_internal)

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                        '-----------------------------------------------
                        ColonnaDataChiusura_internal = New DataGridViewTextBoxColumn
                        ' The closing date is a Date column; sorting on it orders closed calls
                        ' chronologically only if the cells hold Date values.
                        ColonnaDataChiusura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The closing date is declared as Date, so a typed or loaded value of
                        ' another type does not take part in chronological sorting the same way.
                        ColonnaDataChiusura_internal.ValueType = New Date().GetType
                        ColonnaDataChiusura_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The closing date uses the same short date-time format as every other
                        ' date column here, so it can be compared at a glance with the opening
                        ' date.
                        ColonnaDataChiusura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataChiusura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataChiusura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the closing date
                        ' column.
                        ColonnaDataChiusura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataChiusura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataChiusura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' A click on this header orders closed calls by closing time, date and
                        ' time together, whatever part of the value the format hides.
                        ColonnaDataChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The closing date column is appended, and ColonnaDataChiusura_internal
                        ' points at it.
                        GrigliaDatiVB.Columns.Add(ColonnaDataChiusura_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                        '-----------------------------------------------

                        ColonnaLoginOperatoreChiusura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The closing operator login uses the image-and-text column type.
                        ColonnaLoginOperatoreChiusura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The closing operator's login is text, declared as String like the other
                        ' logins.
                        ColonnaLoginOperatoreChiusura_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format is applied, so the login is shown exactly as loaded.
                        ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreChiusura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the closing-operator
                        ' login.
                        ColonnaLoginOperatoreChiusura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreChiusura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreChiusura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The closing-operator login column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreChiusura_internal)
                    ' The contract description uses the image-and-text column type and holds a
                    ' String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                        '-----------------------------------------------
                        ColonnaDescrizioneContratto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The contract description is identified by its Tag,
                        ' DESCRIZIONE_CONTRATTO, which is the stable key whatever caption the
                        ' configuration gives it.
                        ColonnaDescrizioneContratto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneContratto_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' Contract descriptions are shown as stored.
                        ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the contract column.
                        ColonnaDescrizioneContratto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneContratto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting orders rows alphabetically by contract description.
                        ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The contract column is appended after the columns at earlier positions.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                        '-----------------------------------------------
                        ColonnaDescrizionePriorità_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The priority description holds text. Sorting on it is alphabetical by
                        ' description, not by any priority ranking.
                        ColonnaDescrizionePriorità_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' ColonnaDescrizionePriorità_internal, like
                        ' ColonnaDataScadenzaAttività_internal further down, has an accented
                        ' letter in its identifier. Visual Basic accepts such names, and every
                        ' reference must spell the letter exactly, or it names a different
                        ' identifier.
                        ColonnaDescrizionePriorità_internal.ValueType = New String("").GetType
                        ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' With no format, the priority caption appears as the text in the cell.
                        ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the priority column.
                        ColonnaDescrizionePriorità_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizionePriorità_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The priority column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                        '-----------------------------------------------
                        ColonnaDescrizioneCopertura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The coverage description uses the image-and-text column type and holds a
                        ' String.
                        ColonnaDescrizioneCopertura_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The coverage description keeps DESCRIZIONE_COPERTURA as its Tag, so code
                        ' can find it regardless of caption or position.
                        ColonnaDescrizioneCopertura_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format is set, so coverage text is displayed unchanged.
                        ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the coverage column.
                        ColonnaDescrizioneCopertura_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneCopertura_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The coverage column is appended after the columns already built.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                        '-----------------------------------------------

                        ColonnaDescrizioneFlag1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The first flag description uses the image-and-text column type. The
                        ' matching notes column below is plain text.
                        ColonnaDescrizioneFlag1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The first flag description and the first flag notes are separate columns
                        ' with separate Tags. One can be shown while the other is hidden.
                        ColonnaDescrizioneFlag1_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The flag description is shown exactly as stored.
                        ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the first flag
                        ' description.
                        ColonnaDescrizioneFlag1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFlag1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFlag1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The first flag description column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1_internal)
                    '-----------------------------------------------

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                        '-----------------------------------------------
                        ColonnaNoteFlag1_internal = New DataGridViewTextBoxColumn
                        ' The first flag notes are free text in a plain text box column.
                        ColonnaNoteFlag1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' DataGridViewTextBoxColumn caps typed input at its MaxInputLength, 32767
                        ' characters by default. Notes loaded through code are not cut to that
                        ' length.
                        ColonnaNoteFlag1_internal.ValueType = New String("").GetType
                        ColonnaNoteFlag1_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' Free text is displayed unchanged, since the empty format does nothing to
                        ' strings.
                        ColonnaNoteFlag1_internal.DefaultCellStyle.Format = ""
                        ' The cell style here sets no WrapMode, so whether long notes wrap onto
                        ' several lines depends on the grid's own default cell style.
                        ColonnaNoteFlag1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the first flag notes.
                        ColonnaNoteFlag1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteFlag1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteFlag1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares the full note text, so notes that start with the same
                        ' words are ordered by what follows.
                        ColonnaNoteFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The first flag notes column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1_internal)
                    ' The second flag description follows the same pattern as the first:
                    ' image-and-text column, String values.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                        '-----------------------------------------------
                        ColonnaDescrizioneFlag2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The second flag description is tagged DESCRIZIONE_FLAG2. Its Tag, not
                        ' its caption, tells it apart from the first and third flags.
                        ColonnaDescrizioneFlag2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneFlag2_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the flag text.
                        ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the second flag
                        ' description.
                        ColonnaDescrizioneFlag2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFlag2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFlag2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The second flag description column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2_internal)


                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                        '-----------------------------------------------
                        ColonnaNoteFlag2_internal = New DataGridViewTextBoxColumn
                        ' The second flag notes are free text in a plain text box column.
                        ColonnaNoteFlag2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The second flag notes are a String column, so no parsing happens on load
                        ' or, if editing is allowed, on edit.
                        ColonnaNoteFlag2_internal.ValueType = New String("").GetType
                        ColonnaNoteFlag2_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies, so notes appear exactly as stored.
                        ColonnaNoteFlag2_internal.DefaultCellStyle.Format = ""
                        ' Notes align left like all other free text in this grid.
                        ColonnaNoteFlag2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the second flag notes.
                        ColonnaNoteFlag2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteFlag2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteFlag2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The second flag notes column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2_internal)
                    ' The third flag description is an image-and-text column holding a String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                        '-----------------------------------------------
                        ColonnaDescrizioneFlag3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The third flag description carries the Tag DESCRIZIONE_FLAG3. Its
                        ' position among the flag columns is whatever the configuration gives it,
                        ' not necessarily after the second flag.
                        ColonnaDescrizioneFlag3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneFlag3_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The flag text is shown unchanged.
                        ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the third flag
                        ' description.
                        ColonnaDescrizioneFlag3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFlag3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFlag3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The third flag description column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                        '-----------------------------------------------
                        ColonnaNoteFlag3_internal = New DataGridViewTextBoxColumn
                        ' The third flag notes are free text in a plain text box column.
                        ColonnaNoteFlag3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The third flag notes are held as text, like the other notes columns.
                        ColonnaNoteFlag3_internal.ValueType = New String("").GetType
                        ColonnaNoteFlag3_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format is applied to the notes.
                        ColonnaNoteFlag3_internal.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the third flag notes.
                        ColonnaNoteFlag3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteFlag3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteFlag3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The third flag notes column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3_internal)
                    ' The total suspension time is a duration column, right-aligned like the
                    ' numeric columns.
                    Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaMinutiSospensioneTotali_internal = New DataGridViewTextBoxColumn
                        ' The field name speaks of minutes, but the value type declared below is
                        ' TimeSpan. A count of minutes has to become a TimeSpan before it goes
                        ' into a cell. For example, 90 minutes becomes TimeSpan.FromMinutes(90),
                        ' which is 1 hour 30 minutes.
                        ColonnaMinutiSospensioneTotali_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' A zero-length TimeSpan is built only to obtain its type. The cells must
                        ' hold TimeSpan values, not numbers of minutes, for the interval format
                        ' and for sorting by length to apply.
                        ColonnaMinutiSospensioneTotali_internal.ValueType = New System.TimeSpan(0, 0, 0).GetType
                        ' A TimeSpan custom format must escape literal separators, as in hh\:mm.
                        ' An unescaped colon makes formatting the cell fail with a
                        ' FormatException. Custom TimeSpan formats also print no minus sign, so a
                        ' negative duration looks the same as its positive value.
                        ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The interval format is read from ChiaviRegistro. TimeSpan custom formats
                        ' show each component on its own. With a format such as hh\:mm, a duration
                        ' of 1 day, 2 hours and 5 minutes (26 h 5 min) is shown as 02:05, because
                        ' hh is the hour within the day. A format that must show totals over 24
                        ' hours needs a day component.
                        ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                        ' Right alignment keeps durations lined up by their last digit.
                        ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' The caption of the suspension total comes from the configuration like
                        ' every other header, whatever unit the format displays.
                        ColonnaMinutiSospensioneTotali_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the suspension total.
                        ColonnaMinutiSospensioneTotali_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaMinutiSospensioneTotali_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaMinutiSospensioneTotali_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares TimeSpan lengths. A total of 9 hours comes before one
                        ' of 10 hours, although the text 10:00 would sort before 9:00.
                        ColonnaMinutiSospensioneTotali_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The suspension total column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaMinutiSospensioneTotali_internal)

                    ' The call type code is held as a String even if it looks numeric, so sorting
                    ' on it is by text.
                    Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaCodiceTipoChiamata_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The call type code uses the image-and-text column type, like most
                        ' descriptions, although it holds a code.
                        ColonnaCodiceTipoChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Because the code is a String, a code "10" sorts before "9", since the
                        ' comparison starts with the first character. Codes of equal length sort
                        ' as expected.
                        ColonnaCodiceTipoChiamata_internal.ValueType = New String("").GetType
                        ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' With no format, the code is shown with any leading zeros it was stored
                        ' with.
                        ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Format = ""
                        ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaCodiceTipoChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the call type code.
                        ColonnaCodiceTipoChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaCodiceTipoChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaCodiceTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaCodiceTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The call type code column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaCodiceTipoChiamata_internal)
                    ' The call type description uses the image-and-text column type and holds a
                    ' String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoChiamata_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The call type description has its own Tag, DESCRIZIONE_TIPO_CHIAMATA,
                        ' separate from the code's. Code and description can be placed and shown
                        ' independently.
                        ColonnaDescrizioneTipoChiamata_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoChiamata_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The description appears as stored.
                        ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoChiamata_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the call type
                        ' description.
                        ColonnaDescrizioneTipoChiamata_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoChiamata_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The call type description column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoChiamata_internal)
                    ' The current assignment date is a Date column with the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                        '-----------------------------------------------
                        ColonnaDataAssegnazioneCorrente_internal = New DataGridViewTextBoxColumn
                        ' The current assignment date is tagged DATA_ASSEGNAZIONE_CORRENTE and is
                        ' distinct from the first assignment date built earlier. Both can be in
                        ' the grid together.
                        ColonnaDataAssegnazioneCorrente_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataAssegnazioneCorrente_internal.ValueType = New Date().GetType
                        ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The current assignment uses the same format string as the first
                        ' assignment, so the two dates line up in style.
                        ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataAssegnazioneCorrente_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the current assignment
                        ' date.
                        ColonnaDataAssegnazioneCorrente_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataAssegnazioneCorrente_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataAssegnazioneCorrente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares Date values, time included.
                        ColonnaDataAssegnazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The current assignment date column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataAssegnazioneCorrente_internal)
                    ' The object type is a plain text column holding a String.
                    Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO
                        '-----------------------------------------------
                        ColonnaTipoOggetto_internal = New DataGridViewTextBoxColumn
                        ' The object type is a plain text box column, not the image-and-text type
                        ' used for the object description that can follow it.
                        ColonnaTipoOggetto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaTipoOggetto_internal.ValueType = New String("").GetType
                        ColonnaTipoOggetto_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the object type text.
                        ColonnaTipoOggetto_internal.DefaultCellStyle.Format = ""
                        ColonnaTipoOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTipoOggetto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the object type.
                        ColonnaTipoOggetto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaTipoOggetto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaTipoOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTipoOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The object type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaTipoOggetto_internal)
                    ' The object description uses the image-and-text column type and holds a
                    ' String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                        '-----------------------------------------------
                        ColonnaDescrizioneOggetto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The object description is tagged DESCRIZIONE_OGGETTO. It is separate
                        ' from the object type and can be shown or hidden on its own.
                        ColonnaDescrizioneOggetto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneOggetto_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The description is shown unchanged.
                        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOggetto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the object description.
                        ColonnaDescrizioneOggetto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneOggetto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The object description column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                        '-----------------------------------------------
                        ColonnaDescrizionePostazioneContatto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The contact workstation description uses the image-and-text column type
                        ' and holds a String.
                        ColonnaDescrizionePostazioneContatto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The contact workstation description is identified by its Tag,
                        ' DESCRIZIONE_POSTAZIONE_CONTATTO.
                        ColonnaDescrizionePostazioneContatto_internal.ValueType = New String("").GetType
                        ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format is set, so the text is displayed as stored.
                        ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneContatto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the contact
                        ' workstation.
                        ColonnaDescrizionePostazioneContatto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizionePostazioneContatto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizionePostazioneContatto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneContatto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The contact workstation column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneContatto_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaNomeContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        ' The alternative contact name is plain text.
                        ColonnaNomeContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The alternative contact name is a String in a plain text box column, so
                        ' typed input is capped by MaxInputLength if editing is allowed.
                        ColonnaNomeContattoAlternativo_internal.ValueType = New String("").GetType
                        ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The name is shown exactly as stored.
                        ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the alternative contact
                        ' name.
                        ColonnaNomeContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNomeContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNomeContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The alternative contact name column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaNomeContattoAlternativo_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaTelefonoContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        ' The alternative contact phone number is held as a String, so leading
                        ' zeros and symbols are kept as typed, and sorting is by text.
                        ColonnaTelefonoContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The phone number is declared as String, so no numeric parsing happens,
                        ' and a number written with spaces or a leading plus sign is shown as
                        ' entered.
                        ColonnaTelefonoContattoAlternativo_internal.ValueType = New String("").GetType
                        ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No number format applies, since the value is text.
                        ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the phone column.
                        ColonnaTelefonoContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaTelefonoContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaTelefonoContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares the text of the number character by character, so
                        ' numbers are ordered by their first differing character, not by numeric
                        ' size.
                        ColonnaTelefonoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The alternative contact phone column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaTelefonoContattoAlternativo_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaEMailContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        ' The alternative contact e-mail is plain text.
                        ColonnaEMailContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The e-mail address sits in a plain text box column. It is displayed as
                        ' text, with no link behaviour.
                        ColonnaEMailContattoAlternativo_internal.ValueType = New String("").GetType
                        ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the address text.
                        ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaEMailContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the e-mail column.
                        ColonnaEMailContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaEMailContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaEMailContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEMailContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The alternative contact e-mail column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaEMailContattoAlternativo_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaIndirizzoContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        ' The alternative contact address is plain text.
                        ColonnaIndirizzoContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The alternative contact address is plain text in a text box column.
                        ColonnaIndirizzoContattoAlternativo_internal.ValueType = New String("").GetType
                        ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The address is shown as stored. Line breaks in it appear only if the
                        ' grid's style wraps text.
                        ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the address column.
                        ColonnaIndirizzoContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaIndirizzoContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaIndirizzoContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The alternative contact address column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoContattoAlternativo_internal)
                    '-----------------------------------------------

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaNoteContattoAlternativo_internal = New DataGridViewTextBoxColumn
                        ' The alternative contact notes are free text in a plain text box column.
                        ColonnaNoteContattoAlternativo_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The alternative contact notes are held as String, like every notes
                        ' column here.
                        ColonnaNoteContattoAlternativo_internal.ValueType = New String("").GetType
                        ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the notes text.
                        ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Format = ""
                        ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteContattoAlternativo_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the alternative contact
                        ' notes.
                        ColonnaNoteContattoAlternativo_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteContattoAlternativo_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The alternative contact notes column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteContattoAlternativo_internal)

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoProblema1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The first problem type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoProblema1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The three problem type descriptions are three separate columns with
                        ' three Tags. Sorting on one of them ignores the other two.
                        ColonnaDescrizioneTipoProblema1_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The first problem type text is shown unchanged.
                        ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoProblema1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the first problem type.
                        ColonnaDescrizioneTipoProblema1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoProblema1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoProblema1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoProblema1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The first problem type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema1_internal)
                    '-----------------------------------------------
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoProblema2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The second problem type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoProblema2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The second problem type is tagged DESCRIZIONE_TIPO_PROBLEMA2 and built
                        ' exactly like the first.
                        ColonnaDescrizioneTipoProblema2_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the text.
                        ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoProblema2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the second problem
                        ' type.
                        ColonnaDescrizioneTipoProblema2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoProblema2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoProblema2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoProblema2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The second problem type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema2_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoProblema3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The third problem type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoProblema3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The third problem type is tagged DESCRIZIONE_TIPO_PROBLEMA3, the last of
                        ' the three problem type columns.
                        ColonnaDescrizioneTipoProblema3_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the text.
                        ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoProblema3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the third problem type.
                        ColonnaDescrizioneTipoProblema3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoProblema3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoProblema3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoProblema3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The third problem type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema3_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                        '-----------------------------------------------
                        ColonnaTitoloProblema_internal = New DataGridViewTextBoxColumn
                        ' The problem title is plain text.
                        ColonnaTitoloProblema_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The problem title is a String in a plain text box column.
                        ColonnaTitoloProblema_internal.ValueType = New String("").GetType
                        ColonnaTitoloProblema_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The title is shown as stored.
                        ColonnaTitoloProblema_internal.DefaultCellStyle.Format = ""
                        ColonnaTitoloProblema_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTitoloProblema_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the problem title.
                        ColonnaTitoloProblema_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaTitoloProblema_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaTitoloProblema_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting orders rows alphabetically by title.
                        ColonnaTitoloProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The problem title column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaTitoloProblema_internal)

                    ' The problem notes are free text in a plain text box column.
                    Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA

                        '-----------------------------------------------
                        ColonnaNoteProblema_internal = New DataGridViewTextBoxColumn
                        ' The problem notes are tagged NOTE_PROBLEMA, separate from the problem
                        ' title, so one can be hidden while the other is shown.
                        ColonnaNoteProblema_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Declaring String means the notes pass through without parsing, whatever
                        ' characters they contain.
                        ColonnaNoteProblema_internal.ValueType = New String("").GetType
                        ColonnaNoteProblema_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the notes.
                        ColonnaNoteProblema_internal.DefaultCellStyle.Format = ""
                        ColonnaNoteProblema_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteProblema_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the problem notes.
                        ColonnaNoteProblema_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteProblema_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteProblema_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The problem notes column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteProblema_internal)
                    ' The first support group type description uses the image-and-text column
                    ' type.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoGruppoSupporto1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The first support group type description is tagged
                        ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1. It is separate from the support group
                        ' description built earlier.
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The text is shown unchanged.
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the first support group
                        ' type.
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The first support group type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoGruppoSupporto2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The second support group type description uses the image-and-text column
                        ' type.
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The second support group type description is tagged
                        ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2 and built the same way as the first.
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the text.
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the second support
                        ' group type.
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The second support group type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2_internal)

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO
                        '-----------------------------------------------
                        ColonnaDataAnnullamento_internal = New DataGridViewTextBoxColumn
                        ' The cancellation date is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataAnnullamento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The cancellation date is declared as Date, so sorting on it is
                        ' chronological when the cells hold Date values.
                        ColonnaDataAnnullamento_internal.ValueType = New Date().GetType
                        ColonnaDataAnnullamento_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The cancellation date uses the shared short date-time format, read from
                        ' ChiaviRegistro_public when this column is built.
                        ColonnaDataAnnullamento_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataAnnullamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataAnnullamento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the cancellation date.
                        ColonnaDataAnnullamento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataAnnullamento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataAnnullamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting orders rows by cancellation time. Rows with no cancellation take
                        ' their place according to the grid's handling of empty cells.
                        ColonnaDataAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The cancellation date column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataAnnullamento_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                        '-----------------------------------------------
                        ColonnaLoginOperatoreAnnullamento_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The cancellation operator login uses the image-and-text column type.
                        ColonnaLoginOperatoreAnnullamento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The cancellation operator's login is a String, like the other operator
                        ' logins.
                        ColonnaLoginOperatoreAnnullamento_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The login is shown as loaded.
                        ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAnnullamento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the cancellation login.
                        ColonnaLoginOperatoreAnnullamento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreAnnullamento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreAnnullamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The cancellation login column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAnnullamento_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE

                        '-----------------------------------------------
                        ColonnaDataPrimaLavorazione_internal = New DataGridViewTextBoxColumn
                        ' The first processing date is a Date column with the shared short
                        ' date-time format.
                        ColonnaDataPrimaLavorazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The first processing date is tagged DATA_PRIMA_LAVORAZIONE, separate
                        ' from the current processing date in the next branch.
                        ColonnaDataPrimaLavorazione_internal.ValueType = New Date().GetType
                        ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The first processing date uses the same format as every other date
                        ' column here.
                        ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataPrimaLavorazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the first processing
                        ' date.
                        ColonnaDataPrimaLavorazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataPrimaLavorazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataPrimaLavorazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataPrimaLavorazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The first processing date column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataPrimaLavorazione_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                        '-----------------------------------------------
                        ColonnaDataLavorazioneCorrente_internal = New DataGridViewTextBoxColumn
                        ' The current processing date is a Date column with the shared short
                        ' date-time format.
                        ColonnaDataLavorazioneCorrente_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The current processing date holds Date values, which lets it sort
                        ' chronologically alongside the first processing date.
                        ColonnaDataLavorazioneCorrente_internal.ValueType = New Date().GetType
                        ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The shared short date-time format is applied here too.
                        ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataLavorazioneCorrente_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the current processing
                        ' date.
                        ColonnaDataLavorazioneCorrente_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataLavorazioneCorrente_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataLavorazioneCorrente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataLavorazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The current processing date column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataLavorazioneCorrente_internal)
                    ' The total processing time is a duration column, right-aligned like the
                    ' suspension total.
                    Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                        '-----------------------------------------------
                        ColonnaMinutiLavorazioneTotale_internal = New DataGridViewTextBoxColumn
                        ' The field name speaks of minutes, while the value type below is
                        ' TimeSpan. A total of 125 minutes must be loaded as
                        ' TimeSpan.FromMinutes(125), which is 2 hours 5 minutes, for the interval
                        ' format to apply.
                        ColonnaMinutiLavorazioneTotale_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The cells must hold TimeSpan values for sorting to follow duration
                        ' length.
                        ColonnaMinutiLavorazioneTotale_internal.ValueType = New System.TimeSpan(0, 0, 0).GetType
                        ' The duration font follows the grid's own style, like the other columns
                        ' except the year and the call number.
                        ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' This uses the same interval format as the suspension total, so both
                        ' durations are displayed alike.
                        ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                        ' Right alignment lines up this duration with the suspension total.
                        ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaMinutiLavorazioneTotale_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the processing total.
                        ColonnaMinutiLavorazioneTotale_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaMinutiLavorazioneTotale_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaMinutiLavorazioneTotale_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares TimeSpan lengths, so 45 minutes sorts before 1 hour 30
                        ' minutes whatever text the format produces.
                        ColonnaMinutiLavorazioneTotale_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The processing total column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaMinutiLavorazioneTotale_internal)

                    ' The first solution type description uses the image-and-text column type.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoSoluzione1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The three solution type descriptions are separate columns tagged
                        ' DESCRIZIONE_TIPO_SOLUZIONE1 to 3. Each can be placed and shown on its
                        ' own.
                        ColonnaDescrizioneTipoSoluzione1_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoSoluzione1_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The text is shown unchanged.
                        ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSoluzione1_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the first solution
                        ' type.
                        ColonnaDescrizioneTipoSoluzione1_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoSoluzione1_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoSoluzione1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoSoluzione1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The first solution type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione1_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoSoluzione2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The second solution type description uses the image-and-text column
                        ' type.
                        ColonnaDescrizioneTipoSoluzione2_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The second solution type description is built the same way as the first,
                        ' with its own Tag.
                        ColonnaDescrizioneTipoSoluzione2_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the text.
                        ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSoluzione2_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the second solution
                        ' type.
                        ColonnaDescrizioneTipoSoluzione2_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoSoluzione2_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoSoluzione2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoSoluzione2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The second solution type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione2_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoSoluzione3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The third solution type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoSoluzione3_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The third solution type description carries the Tag
                        ' DESCRIZIONE_TIPO_SOLUZIONE3.
                        ColonnaDescrizioneTipoSoluzione3_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies to the text.
                        ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSoluzione3_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the third solution
                        ' type.
                        ColonnaDescrizioneTipoSoluzione3_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoSoluzione3_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoSoluzione3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoSoluzione3_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The third solution type column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione3_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                        '-----------------------------------------------
                        ColonnaNoteSoluzione_internal = New DataGridViewTextBoxColumn
                        ' The solution notes are free text in a plain text box column.
                        ColonnaNoteSoluzione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The solution notes are held as String, like every notes column in this
                        ' grid.
                        ColonnaNoteSoluzione_internal.ValueType = New String("").GetType
                        ColonnaNoteSoluzione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The notes are shown as stored.
                        ColonnaNoteSoluzione_internal.DefaultCellStyle.Format = ""
                        ColonnaNoteSoluzione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteSoluzione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the solution notes.
                        ColonnaNoteSoluzione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteSoluzione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteSoluzione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteSoluzione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The solution notes column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteSoluzione_internal)
                    ' The evaluation date is a Date column with the shared short date-time format.
                    Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE
                        '-----------------------------------------------
                        ColonnaDataValutazione_internal = New DataGridViewTextBoxColumn
                        ' The evaluation date is tagged DATA_VALUTAZIONE, separate from the
                        ' evaluation score and the evaluating operator's login.
                        ColonnaDataValutazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Declaring Date means that, if editing is allowed, text that does not
                        ' parse as a date raises the grid's DataError event instead of being
                        ' stored.
                        ColonnaDataValutazione_internal.ValueType = New Date().GetType
                        ColonnaDataValutazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The shared short date-time format is applied to the evaluation date.
                        ColonnaDataValutazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataValutazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the evaluation date.
                        ColonnaDataValutazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataValutazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The evaluation date column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataValutazione_internal)
                    ' The evaluation operator login uses the image-and-text column type.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                        '------------------------------------------------
                        ColonnaLoginOperatoreValutazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The evaluating operator's login is a String in an image-and-text column,
                        ' like the other operator logins.
                        ColonnaLoginOperatoreValutazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreValutazione_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The login is shown as loaded.
                        ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreValutazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the evaluation login.
                        ColonnaLoginOperatoreValutazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreValutazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The evaluation login column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreValutazione_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                        '-----------------------------------------------
                        ColonnaValutazione_internal = New DataGridViewTextBoxColumn
                        ' The evaluation score is tagged VALUTAZIONE. It is a number column,
                        ' unlike the date and login columns of the evaluation.
                        ColonnaValutazione_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Byte holds 0 to 255 with no negatives. A rating of 256 or -1 does not
                        ' fit this type and cannot be parsed into the cell.
                        ColonnaValutazione_internal.ValueType = New Byte().GetType
                        ' The score keeps the grid's own weight.
                        ColonnaValutazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' With no format string, a Byte is shown in its general numeric form: a
                        ' score of 7 appears as 7, with no padding.
                        ColonnaValutazione_internal.DefaultCellStyle.Format = ""
                        ' Right alignment lines up the scores with the other numeric columns.
                        ColonnaValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaValutazione_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the score.
                        ColonnaValutazione_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaValutazione_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares Byte values, so 9 comes before 10, the reverse of text
                        ' order.
                        ColonnaValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The evaluation score column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaValutazione_internal)
                    ' The support supplier description uses the image-and-text column type and
                    ' holds a String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                        '------------------------------------------------
                        ColonnaDescrizioneFornitoreSupporto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The support supplier description is tagged
                        ' DESCRIZIONE_FORNITORE_SUPPORTO and holds text.
                        ColonnaDescrizioneFornitoreSupporto_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneFornitoreSupporto_internal.ValueType = New String("").GetType
                        ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The supplier text is shown unchanged.
                        ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the supplier column.
                        ColonnaDescrizioneFornitoreSupporto_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFornitoreSupporto_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The supplier column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto_internal)
                    ' The external call code is held as a String, so sorting on it is by text.
                    Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                        '------------------------------------------------
                        ColonnaCodiceChiamataEsterna_internal = New DataGridViewTextBoxColumn
                        ' The external call code is a plain text box column, separate from the
                        ' call number, which is an Int32.
                        ColonnaCodiceChiamataEsterna_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaCodiceChiamataEsterna_internal.ValueType = New String("").GetType
                        ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format applies, so leading zeros or letters in the external code are
                        ' shown as stored.
                        ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Format = ""
                        ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaCodiceChiamataEsterna_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the external code.
                        ColonnaCodiceChiamataEsterna_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaCodiceChiamataEsterna_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaCodiceChiamataEsterna_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaCodiceChiamataEsterna_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The external call code column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaCodiceChiamataEsterna_internal)
                    ' The activity deadline is a Date column with the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                        '-----------------------------------------------
                        ColonnaDataScadenzaAttività_internal = New DataGridViewTextBoxColumn
                        ' The activity deadline is tagged DATA_SCADENZA_ATTIVITA, separate from
                        ' the next deadline built near the top of the Select.
                        ColonnaDataScadenzaAttività_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Date values let this deadline sort chronologically with the other date
                        ' columns.
                        ColonnaDataScadenzaAttività_internal.ValueType = New Date().GetType
                        ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The shared short date-time format is applied.
                        ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataScadenzaAttività_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the activity deadline.
                        ColonnaDataScadenzaAttività_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataScadenzaAttività_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataScadenzaAttività_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataScadenzaAttività_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The activity deadline column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaAttività_internal)
                    ' The completion percentage is a Byte, right-aligned, with no format string,
                    ' so no percent sign is added.
                    Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                        '-----------------------------------------------
                        ColonnaPercentualeCompletamento_internal = New DataGridViewTextBoxColumn
                        ' The completion percentage is tagged PERCENTUALE_COMPLETAMENTO and holds
                        ' a small unsigned number.
                        ColonnaPercentualeCompletamento_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Byte covers 0 to 100 with room to spare, but the type alone does not
                        ' keep values between 101 and 255 out of the column.
                        ColonnaPercentualeCompletamento_internal.ValueType = New Byte().GetType
                        ' The percentage keeps the grid's own weight.
                        ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' With an empty format, a Byte value of 75 appears as the bare digits 75.
                        ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Format = ""
                        ' Right alignment lines up the percentages by their last digit.
                        ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaPercentualeCompletamento_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the completion
                        ' percentage.
                        ColonnaPercentualeCompletamento_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaPercentualeCompletamento_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaPercentualeCompletamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares the Byte values numerically, so 5 sorts before 50.
                        ColonnaPercentualeCompletamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The completion percentage column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaPercentualeCompletamento_internal)
                    '-----------------------------------------------

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_MODIFICA
                        '-----------------------------------------------
                        ColonnaDataModifica_internal = New DataGridViewTextBoxColumn
                        ' The modification date is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataModifica_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The modification date is declared as Date, so the last change of each
                        ' call sorts chronologically.
                        ColonnaDataModifica_internal.ValueType = New Date().GetType
                        ColonnaDataModifica_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The shared short date-time format is applied to the modification date.
                        ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataModifica_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the modification date.
                        ColonnaDataModifica_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataModifica_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The modification date column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataModifica_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                        '-----------------------------------------------

                        ColonnaLoginOperatoreModifica_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The modification operator login uses the image-and-text column type.
                        ColonnaLoginOperatoreModifica_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The modifying operator's login is a String, like the other operator
                        ' logins.
                        ColonnaLoginOperatoreModifica_internal.ValueType = New String("").GetType
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The login is shown as loaded.
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the modification login.
                        ColonnaLoginOperatoreModifica_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreModifica_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The modification login column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica_internal)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                        '-----------------------------------------------
                        ColonnaDataResponseLimite_internal = New DataGridViewTextBoxColumn
                        ' The response deadline is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataResponseLimite_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The response deadline is tagged DATA_RESPONSE_LIMITE. It is one of three
                        ' deadline columns built at the end of the Select, each with its own Tag.
                        ColonnaDataResponseLimite_internal.ValueType = New Date().GetType
                        ColonnaDataResponseLimite_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The shared short date-time format is applied to the response deadline.
                        ColonnaDataResponseLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataResponseLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataResponseLimite_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna

                        ' This upper-cased Name is the name-lookup key for the response deadline.
                        ColonnaDataResponseLimite_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataResponseLimite_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataResponseLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares Date values, time included.
                        ColonnaDataResponseLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The response deadline column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataResponseLimite_internal)
                    '------------------------------------------------

                    Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                        '------------------------------------------------
                        ColonnaDataStartProcessingLimite_internal = New DataGridViewTextBoxColumn
                        ' The start-processing deadline is a Date column with the shared short
                        ' date-time format.
                        ColonnaDataStartProcessingLimite_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The start-processing deadline is declared as Date, like the response and
                        ' fix deadlines around it.
                        ColonnaDataStartProcessingLimite_internal.ValueType = New Date().GetType
                        ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The shared short date-time format is applied.
                        ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataStartProcessingLimite_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the start-processing
                        ' deadline.
                        ColonnaDataStartProcessingLimite_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataStartProcessingLimite_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataStartProcessingLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataStartProcessingLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' The start-processing deadline column is appended here.
                        GrigliaDatiVB.Columns.Add(ColonnaDataStartProcessingLimite_internal)
                    ' The fix deadline is a Date column with the shared short date-time format,
                    ' and the last branch of the Select.
                    Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                        '------------------------------------------------
                        ColonnaDataFixLimite_internal = New DataGridViewTextBoxColumn
                        ' The fix deadline is tagged DATA_FIX_LIMITE, the last index this Select
                        ' recognises.
                        ColonnaDataFixLimite_internal.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Date values let the fix deadline sort chronologically.
                        ColonnaDataFixLimite_internal.ValueType = New Date().GetType
                        ColonnaDataFixLimite_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The shared short date-time format is applied to the fix deadline as
                        ' well.
                        ColonnaDataFixLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataFixLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataFixLimite_internal.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' This upper-cased Name is the name-lookup key for the fix deadline.
                        ColonnaDataFixLimite_internal.Name = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataFixLimite_internal.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataFixLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting on the last deadline works like every other column: a
                        ' click orders rows, and a second click reverses them.
                        ColonnaDataFixLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' After this Add, the loop moves to the next position. No column is added
                        ' for indexes outside the branches above.
                        GrigliaDatiVB.Columns.Add(ColonnaDataFixLimite_internal)

                End Select
            End If
        Next NumColonna
    End Sub

End Class

' Rebuilds the open-calls grid's columns from the column layout in TabellaChiamateAperte_internal,
' replacing the base form's version of this routine. Control runs from Columns.Clear through a
' loop over every display position. Each position's layout entry is looked up, skipped when empty,
' and dispatched on the column identity it carries. The matching branch creates a new column,
' stores it in its form field, styles it by kind (text, date-time, duration or small integer) and
' appends it. The layout and the ChiaviRegistro_public format settings must be loaded before the
' call, since both are read while the columns are built.
Imports System.Xml.Serialization
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa

Partial Public Class FormElencoChiamateEreditato350


    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Rebuilds every column of GrigliaDatiVB from TabellaChiamateAperte's layout. Left-to-right
    ''' order on screen is the loop order over display positions, not the order of the Case blocks,
    ''' so reordering Cases changes nothing visible. Header text, Name and visibility always come
    ''' from the layout entry; data type, format, alignment and font are fixed per column kind in
    ''' its Case.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaChiamateAperte()

        ' Clearing first makes the method repeatable: calling it again after the layout changes
        ' replaces the columns instead of appending a second set. Only the fields of columns
        ' present in the new layout are reassigned below; every other column field keeps the
        ' reference it already had.
        Me.GrigliaDatiVB.Columns.Clear()


        ' Declared as the enum so the For loop below can step through its numeric values one at a
        ' time. Here the value acts as a display position, not as a column identity; the identity
        ' is read from the layout entry.
        Dim Indice As IndiceColonnaTabellaChiamate

        ' Every integer from PRIMA_COLONNA to ULTIMA_COLONNA inclusive is visited, including any
        ' value with no named member, so ColonnaPerOrdine must accept the whole range. For
        ' example, bounds of 0 and 49 mean 50 lookups, however few columns are configured.
        For Indice = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA

            ' A position with no configured column is skipped and leaves no gap in the grid,
            ' because the next configured column takes the next free slot. For example, entries
            ' only at positions 0, 2 and 5 produce three adjacent columns.
            If (TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice) Is Nothing) Then

                ' The test must come before the Select Case, because every branch reads
                ' ColonnaPerOrdine(Indice).IndiceColonna and the other entry properties, and a
                ' Nothing entry would raise a NullReferenceException on the first of those reads.
                ' A skipped position leaves every column field as it was. A field whose entry has
                ' left the layout therefore still points at the column object from the previous
                ' rebuild, which Columns.Clear has already taken out of the grid.
                Continue For

            End If

            ' The switch is on the entry's own IndiceColonna, not on the loop position, so a
            ' column may appear at any position the layout gives it. An entry whose IndiceColonna
            ' has no Case below adds no column and raises no error. If two positions carry the
            ' same IndiceColonna, both add a column, and the field keeps only the one added later.
            Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna

                ' Each branch reads ColonnaPerOrdine(Indice) again for every property instead of
                ' holding the entry in a local variable. All reads in one branch therefore rely on
                ' the lookup returning the same entry for the same position while the loop runs.
                ' Select Case evaluates the IndiceColonna expression once, compares it with the
                ' Case values from the top and runs only the first match. A value listed in two
                ' Cases would leave the second branch unreachable.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                    ' The column class chosen in each Case decides the cell type that new rows
                    ' receive. Descriptions, logins and codes use DataGridViewImageAndTextColumn,
                    ' while dates, numbers, notes and contact details use
                    ' DataGridViewTextBoxColumn. The field's declared type has to accept whichever
                    ' class is assigned to it.
                    Me.ColonnaDescrizioneOrganizzazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                    ' The Tag carries the layout's enum value, so the column can be matched back
                    ' to its layout entry without relying on its Name, header text or display
                    ' position, all of which come from configuration.
                    Me.ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' "".GetType() is String. ValueType is the type the grid converts edited or
                    ' pasted text into, so for a string column the text is stored as typed.
                    Me.ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType()
                    ' FontStyle.Regular is 0, so Or-ing it keeps the grid font's style as it is:
                    ' an Italic grid font stays Italic. Each column gets its own Font built from
                    ' the grid's current font, so changing GrigliaDatiVB.Font later does not
                    ' restyle these columns until this method runs again.
                    Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' An empty format leaves the value to its default ToString, so text appears
                    ' unchanged.
                    Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                    ' A column's DefaultCellStyle sits low in the grid's style precedence. A style
                    ' set on an individual cell, a row's DefaultCellStyle, and the alternating and
                    ' general row styles all override it, while the grid's own DefaultCellStyle
                    ' fills in only what this style leaves unset. The alignment, font and format
                    ' set in these branches are therefore what a cell shows unless something at
                    ' row or cell level changes them afterwards.
                    Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' HeaderText is for display only, while lookups go through Name. The two can
                    ' therefore differ, and changing the wording of a header does not affect code
                    ' that finds the column by name.
                    Me.ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    ' Upper-casing makes the Name independent of how NomeColonna is cased in the
                    ' layout: "dataApertura" and "DATAAPERTURA" give the same Name. Any code
                    ' looking a column up by name must use the upper-case form.
                    Me.ColonnaDescrizioneOrganizzazione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    ' Hidden columns are still created and added, so they keep their Name, Tag and
                    ' slot. They can be shown later by setting Visible alone, without rebuilding
                    ' the grid.
                    Me.ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    ' Assigning False to this enum property converts it to 0, which is
                    ' DataGridViewAutoSizeColumnMode.NotSet. The column's width sizing therefore
                    ' follows the grid's AutoSizeColumnsMode rather than a mode of its own.
                    Me.ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = False
                    ' With Automatic sorting, a header click sorts the rows by this column's cell
                    ' values. Dates and numbers order by value only when the cells hold those
                    ' types; preformatted text sorts alphabetically, which puts 10 before 9.
                    Me.ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Columns are appended in loop order, and that order is what the operator sees
                    ' from left to right.
                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOrganizzazione_internal)

                ' The year is a small integer column, shown Bold and right-aligned with no format.
                Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                    ' The year and call-number columns use the plain text-box class, so rows get
                    ' ordinary text-box cells here rather than image-and-text cells. Assigning a
                    ' new object to ColonnaAnnoRiferimento_internal replaces whatever column the
                    ' field held from an earlier rebuild, and that older object is no longer part
                    ' of the grid after Columns.Clear.
                    Me.ColonnaAnnoRiferimento_internal = New DataGridViewTextBoxColumn()
                    ' Tag is typed Object, so the enum value is boxed when stored. Code that reads
                    ' it back must convert it, for example with CType(col.Tag,
                    ' IndiceColonnaTabellaChiamate), before comparing it with a member of the
                    ' enumeration. Comparing the raw Object with an enum member does not match the
                    ' value.
                    Me.ColonnaAnnoRiferimento_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Int16 spans -32768 to 32767, which bounds any year typed into the cell. Year
                    ' and call number are the only columns right-aligned in Bold.
                    Me.ColonnaAnnoRiferimento_internal.ValueType = GetType(System.Int16)
                    ' Or adds Bold on top of the grid font's own style, so an Italic grid font
                    ' gives Bold Italic here.
                    Me.ColonnaAnnoRiferimento_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ' With an empty format the Int16 is shown through its own ToString, so no
                    ' grouping separator is inserted. A value of 1234 prints as 1234, not as 1,234
                    ' or 1.234 as a numeric format such as N0 would render it under some cultures.
                    Me.ColonnaAnnoRiferimento_internal.DefaultCellStyle.Format = ""
                    ' Right alignment lines up numbers of different lengths at the same edge, so 7
                    ' and 1234 end in the same place.
                    Me.ColonnaAnnoRiferimento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' The header caption is copied once, when the column is built. Changing
                    ' IntestazioneColonna in the layout afterwards does not relabel this column.
                    ' The new text appears only after AggiungiTestataTabellaChiamateAperte runs
                    ' again and creates a fresh column from the updated entry.
                    Me.ColonnaAnnoRiferimento_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaAnnoRiferimento_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    ' SwMostraColonna alone decides whether the operator sees this column after
                    ' the rebuild. A column hidden here still counts in Columns.Count and still
                    ' holds a cell in every row. The grid refuses to make a cell in a hidden
                    ' column the current cell, so code that moves the selection must pick a
                    ' visible column.
                    Me.ColonnaAnnoRiferimento_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    ' Converting a Boolean literal to an enum property is a narrowing conversion,
                    ' so this line compiles only while Option Strict is Off for the file. False
                    ' becomes 0. True would become -1, which is not a defined member of
                    ' DataGridViewAutoSizeColumnMode.
                    Me.ColonnaAnnoRiferimento_internal.AutoSizeMode = False
                    ' Automatic sorting also draws a sort glyph in this column's header after a
                    ' click, and a second click on the same header reverses the direction. The
                    ' grid sorts by one column at a time, so clicking a different header replaces
                    ' the previous order rather than adding to it.
                    Me.ColonnaAnnoRiferimento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Columns.Add returns the new column's index, which is discarded here. That
                    ' index equals the number of columns already added in this rebuild, hidden
                    ' ones included, so the first entry found in the layout lands at index 0 and
                    ' the third at index 2.
                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaAnnoRiferimento_internal)


                ' The call number is an integer column, Bold and right-aligned, sorted numerically
                ' as long as the cells hold Int32 values.
                Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                    ' A new text-box column object is created on every rebuild that meets
                    ' NUMERO_CHIAMATA. ColonnaNumeroChiamata_internal therefore refers to the
                    ' object from the most recent such rebuild, and a reference kept elsewhere to
                    ' an older column object no longer belongs to the grid.
                    Me.ColonnaNumeroChiamata_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNumeroChiamata_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Int32 allows call numbers up to 2147483647; an edit beyond that cannot be
                    ' parsed into the cell.
                    Me.ColonnaNumeroChiamata_internal.ValueType = GetType(System.Int32)
                    ' The Bold rule matches the year column. FontStyle.Regular is 0, Bold is 1 and
                    ' Italic is 2, so a Regular grid font gives 0 Or 1 = 1, plain Bold, and an
                    ' Italic grid font gives 2 Or 1 = 3, Bold Italic.
                    Me.ColonnaNumeroChiamata_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    Me.ColonnaNumeroChiamata_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNumeroChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaNumeroChiamata_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNumeroChiamata_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNumeroChiamata_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNumeroChiamata_internal.AutoSizeMode = False
                    Me.ColonnaNumeroChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Once the column is in the grid, each row holds a cell for it. A value
                    ' assigned to such a cell from code is kept with the type it was given. Text
                    ' typed by the operator is parsed into Int32 when the edit is committed, so
                    ' typing 12a fails to parse and is not stored.
                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNumeroChiamata_internal)


                ' This is the first of the date-time columns. Each one is DateTime-typed, uses
                ' FormatoDataOraBreve and is left-aligned, and the later DATA_ cases repeat this
                ' setup.
                Case IndiceColonnaTabellaChiamate.DATA_APERTURA

                    ' The opening-date column lives in ColonnaDataApertura_internal. Like every
                    ' column field here, it is reassigned only when its Case runs, so the field
                    ' describes a column in the grid only while the current layout contains a
                    ' DATA_APERTURA entry.
                    Me.ColonnaDataApertura_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataApertura_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Only the type of Date.Now is used, which is DateTime. Reading the clock here
                    ' has no other effect, so this line is equivalent to GetType(Date).
                    Me.ColonnaDataApertura_internal.ValueType = Date.Now.GetType()
                    ' Or-ing Regular, which is 0, returns the grid font's style unchanged. A Bold
                    ' grid font gives 1 Or 0 = 1, so even these nominally Regular date columns
                    ' appear Bold when the grid font itself is Bold.
                    Me.ColonnaDataApertura_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' The format string is taken from ChiaviRegistro at the moment the column is
                    ' built, so a change to that setting shows only after the next rebuild. It
                    ' applies only to cells holding a DateTime; a date stored as text is shown
                    ' exactly as stored.
                    Me.ColonnaDataApertura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    ' Dates are left-aligned like text, unlike numbers and durations, which are
                    ' right-aligned.
                    Me.ColonnaDataApertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataApertura_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataApertura_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataApertura_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataApertura_internal.AutoSizeMode = False
                    Me.ColonnaDataApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataApertura_internal)

                ' Login columns share the image-and-text class with the description columns and
                ' hold plain strings.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA

                    ' The opening operator's login goes into a
                    ' LanleRix.ImageControls.DataGridViewImageAndTextColumn, so rows get that
                    ' class's cells here instead of text-box cells. What the cells draw besides
                    ' the text is decided by that class and by the code that fills them, not by
                    ' this method.
                    Me.ColonnaLoginOperatoreApertura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreApertura_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreApertura_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreApertura_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreApertura_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreApertura_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreApertura_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' After this Add, the login column's index is fixed only by how many
                    ' configured entries came before it in the layout. Code that addresses cells
                    ' by column index rather than by Name or Tag has to be recalculated whenever
                    ' the layout order changes.
                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreApertura_internal)


                ' The next deadline is built like the other date columns, so it sorts
                ' chronologically only when the cells hold DateTime values.
                Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA

                    ' The next-deadline column is stored in ColonnaDataProssimaScadenza_internal,
                    ' whose name includes Data while the Case value PROSSIMA_SCADENZA does not.
                    ' Search for that exact field name when tracing where this column is used.
                    Me.ColonnaDataProssimaScadenza_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataProssimaScadenza_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataProssimaScadenza_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataProssimaScadenza_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataProssimaScadenza_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataProssimaScadenza_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataProssimaScadenza_internal.AutoSizeMode = False
                    Me.ColonnaDataProssimaScadenza_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataProssimaScadenza_internal)


                ' The call status is a plain text column, so it sorts alphabetically by its text,
                ' not by any status order.
                Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA

                    ' The status column is a plain text-box column, unlike the description columns
                    ' built with the image-and-text class. Its ascending sort follows the status
                    ' text character by character. For example, with statuses worded Open and
                    ' Closed, Closed comes first.
                    Me.ColonnaStatoChiamata_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaStatoChiamata_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaStatoChiamata_internal.ValueType = "".GetType()
                    Me.ColonnaStatoChiamata_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaStatoChiamata_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaStatoChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaStatoChiamata_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaStatoChiamata_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaStatoChiamata_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaStatoChiamata_internal.AutoSizeMode = False
                    Me.ColonnaStatoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaStatoChiamata_internal)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO

                    ' The support-group description is held in ColonnaDescrizioneGruppoSupporto,
                    ' which has no _internal suffix unlike the neighbouring fields. Code that
                    ' reaches this column through its field must use that exact name.
                    Me.ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneGruppoSupporto.ValueType = "".GetType()
                    Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneGruppoSupporto.AutoSizeMode = False
                    Me.ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneGruppoSupporto)

                ' The first-assignment date and the current-assignment date built further down are
                ' separate Case values with separate fields. A layout may show both, either one or
                ' neither, and neither column depends on the other being present.
                Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE

                    Me.ColonnaDataPrimaAssegnazione_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataPrimaAssegnazione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Like every date column, this one is typed DateTime so that its format and
                    ' chronological sorting apply.
                    Me.ColonnaDataPrimaAssegnazione_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataPrimaAssegnazione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataPrimaAssegnazione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataPrimaAssegnazione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataPrimaAssegnazione_internal.AutoSizeMode = False
                    Me.ColonnaDataPrimaAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataPrimaAssegnazione_internal)

                ' The login of the operator who made the assignment and the login of the assigned
                ' operator, built next, are two distinct columns. Each has its own Case value and
                ' field, so swapping their layout positions swaps them on screen without touching
                ' this code.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE

                    Me.ColonnaLoginOperatoreAssegnazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreAssegnazione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreAssegnazione_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreAssegnazione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreAssegnazione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreAssegnazione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreAssegnazione_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAssegnazione_internal)


                ' As with the other login columns, the value is held as a String. Logins sort by
                ' their characters, so an ascending sort puts a login beginning with a digit
                ' before one beginning with a letter.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO

                    Me.ColonnaLoginOperatoreAssegnato_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreAssegnato_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreAssegnato_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreAssegnato_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreAssegnato_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreAssegnato_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreAssegnato_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAssegnato_internal)

                ' The assigned operator's description sits in its own image-and-text column next
                ' to the login column above. The layout can place the two apart or show only one
                ' of them, because each entry is handled on its own.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO

                    Me.ColonnaDescrizioneOperatoreAssegnato_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOperatoreAssegnato_internal)

                ' The suspension date follows the standard date-time setup. Its DateTime ValueType
                ' means an operator edit must parse as a date under the current culture before the
                ' grid stores it.
                Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE

                    Me.ColonnaDataSospensione_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataSospensione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataSospensione_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataSospensione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataSospensione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataSospensione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataSospensione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataSospensione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataSospensione_internal.AutoSizeMode = False
                    Me.ColonnaDataSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataSospensione_internal)

                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE

                    ' The suspension operator's login is created with the image-and-text class,
                    ' like the other login columns, and typed String.
                    Me.ColonnaLoginOperatoreSospensione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreSospensione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreSospensione_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreSospensione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreSospensione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreSospensione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreSospensione_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreSospensione_internal)

                ' The suspension description is an image-and-text column typed String. Text is
                ' left-aligned and shown exactly as stored, because its format string is empty.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE

                    Me.ColonnaDescrizioneSospensione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneSospensione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneSospensione_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneSospensione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneSospensione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneSospensione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneSospensione_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneSospensione_internal)


                ' The closing date uses FormatoDataOraBreve from ChiaviRegistro_public. If that
                ' setting is empty, DateTime values fall back to their general ToString output for
                ' the current culture.
                Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA

                    Me.ColonnaDataChiusura_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataChiusura_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataChiusura_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataChiusura_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataChiusura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataChiusura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataChiusura_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataChiusura_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataChiusura_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataChiusura_internal.AutoSizeMode = False
                    Me.ColonnaDataChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataChiusura_internal)

                ' The closing operator's login follows the same image-and-text, String-typed setup
                ' as the other logins. Its field is overwritten only when this Case runs during a
                ' rebuild.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA

                    Me.ColonnaLoginOperatoreChiusura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreChiusura_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreChiusura_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreChiusura_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreChiusura_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreChiusura_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreChiusura_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreChiusura_internal)

                ' The contract description is an image-and-text column. Two rows with the same
                ' contract text sort next to each other, but their relative order within that run
                ' is not set by anything in this method.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO

                    Me.ColonnaDescrizioneContratto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneContratto_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneContratto_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneContratto_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneContratto_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneContratto_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneContratto_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneContratto_internal)

                ' The priority is shown through its description text, not a number. The Automatic
                ' sort therefore orders priorities alphabetically by wording, which need not match
                ' their real urgency.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA

                    ' The field name ColonnaDescrizionePriorità_internal contains an accented
                    ' letter. Visual Basic accepts Unicode letters in identifiers, and any code
                    ' referring to the field must spell it with the same character.
                    Me.ColonnaDescrizionePriorità_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizionePriorità_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizionePriorità_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizionePriorità_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizionePriorità_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizionePriorità_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizionePriorità_internal.AutoSizeMode = False
                    Me.ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePriorità_internal)


                ' The coverage description uses the image-and-text class and a String ValueType,
                ' with no format, so its cells display their text unchanged.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA

                    Me.ColonnaDescrizioneCopertura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneCopertura_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneCopertura_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneCopertura_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneCopertura_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneCopertura_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneCopertura_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneCopertura_internal)

                ' Each numbered flag has a description column built with the image-and-text class
                ' and a separate notes column built with the text-box class. DESCRIZIONE_FLAG1 and
                ' NOTE_FLAG1 are independent entries, so the layout may show either without the
                ' other, in any order.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1

                    Me.ColonnaDescrizioneFlag1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFlag1_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFlag1_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFlag1_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFlag1_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFlag1_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFlag1_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag1_internal)


                ' Note columns are plain text boxes with no format, left-aligned, and sort
                ' alphabetically.
                Case IndiceColonnaTabellaChiamate.NOTE_FLAG1

                    ' The first flag's notes column is a text-box column. Long notes are cut off
                    ' at the column edge unless wrapping is switched on in a style, and nothing
                    ' here sets WrapMode.
                    Me.ColonnaNoteFlag1_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteFlag1_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteFlag1_internal.ValueType = "".GetType()
                    Me.ColonnaNoteFlag1_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteFlag1_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteFlag1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteFlag1_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteFlag1_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteFlag1_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteFlag1_internal.AutoSizeMode = False
                    Me.ColonnaNoteFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag1_internal)

                ' The second flag's description repeats the first flag's setup and writes to its
                ' own field, ColonnaDescrizioneFlag2_internal.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2

                    Me.ColonnaDescrizioneFlag2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFlag2_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFlag2_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFlag2_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFlag2_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFlag2_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFlag2_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag2_internal)


                ' The second flag's notes column mirrors the first one: text-box class, String
                ' type, empty format, left alignment.
                Case IndiceColonnaTabellaChiamate.NOTE_FLAG2

                    Me.ColonnaNoteFlag2_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteFlag2_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteFlag2_internal.ValueType = "".GetType()
                    Me.ColonnaNoteFlag2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteFlag2_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteFlag2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteFlag2_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteFlag2_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteFlag2_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteFlag2_internal.AutoSizeMode = False
                    Me.ColonnaNoteFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag2_internal)


                ' The third flag's description is built exactly like the first two. Only the field
                ' and the Case value differ.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3

                    Me.ColonnaDescrizioneFlag3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFlag3_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFlag3_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFlag3_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFlag3_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFlag3_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFlag3_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag3_internal)


                ' The third flag's notes column is the last flag column. Like the others it is
                ' added only if the layout holds a NOTE_FLAG3 entry at some position.
                Case IndiceColonnaTabellaChiamate.NOTE_FLAG3

                    Me.ColonnaNoteFlag3_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteFlag3_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteFlag3_internal.ValueType = "".GetType()
                    Me.ColonnaNoteFlag3_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteFlag3_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteFlag3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteFlag3_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteFlag3_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteFlag3_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteFlag3_internal.AutoSizeMode = False
                    Me.ColonnaNoteFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag3_internal)

                ' This is one of the two duration columns, the other being DURATA_LAVORAZIONE.
                ' Both are typed TimeSpan, use FormatoIntervalloBreve and are right-aligned.
                Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE

                    Me.ColonnaMinutiSospensioneTotali_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaMinutiSospensioneTotali_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' TimeSpan.Zero.GetType() is TimeSpan. The duration format below applies only
                    ' when the cell holds a TimeSpan, for example TimeSpan.FromMinutes(90) for an
                    ' hour and a half; a plain number in the cell is not read as a duration.
                    Me.ColonnaMinutiSospensioneTotali_internal.ValueType = System.TimeSpan.Zero.GetType()
                    ' The duration column keeps the grid font's own style by Or-ing Regular, so
                    ' its weight and slant match the text columns around it, while its right
                    ' alignment sets it apart.
                    Me.ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' TimeSpan custom formats need literal characters escaped, so a pattern like
                    ' "hh\:mm" renders 90 minutes as 01:30. Whole days are held apart from hours,
                    ' so 26 hours under "hh\:mm" shows as 02:00 unless the pattern includes "d".
                    Me.ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                    ' Durations are right-aligned like numbers, so values of different lengths
                    ' line up at the right edge.
                    Me.ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaMinutiSospensioneTotali_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaMinutiSospensioneTotali_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaMinutiSospensioneTotali_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaMinutiSospensioneTotali_internal.AutoSizeMode = False
                    Me.ColonnaMinutiSospensioneTotali_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiSospensioneTotali_internal)


                ' The call-type code is held as text, so codes sort alphabetically: "10" comes
                ' before "9".
                Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                    ' The call-type code is created with the image-and-text class, the same class
                    ' used for descriptions, even though its value is a short code. The cell type
                    ' rows receive here follows from that class.
                    Me.ColonnaCodiceTipoChiamata_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                    Me.ColonnaCodiceTipoChiamata_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaCodiceTipoChiamata_internal.ValueType = "".GetType()
                    Me.ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaCodiceTipoChiamata_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaCodiceTipoChiamata_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaCodiceTipoChiamata_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaCodiceTipoChiamata_internal.AutoSizeMode = False
                    Me.ColonnaCodiceTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaCodiceTipoChiamata_internal)


                ' The call-type description is a separate entry from the code above. The layout
                ' can show the code, the description or both, each in its own column.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA

                    Me.ColonnaDescrizioneTipoChiamata_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoChiamata_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoChiamata_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoChiamata_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoChiamata_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoChiamata_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoChiamata_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoChiamata_internal)


                ' The current-assignment date follows the standard date-time setup. It is an
                ' independent column from the first-assignment date, so the two can hold different
                ' values in the same row.
                Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE

                    Me.ColonnaDataAssegnazioneCorrente_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataAssegnazioneCorrente_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataAssegnazioneCorrente_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataAssegnazioneCorrente_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataAssegnazioneCorrente_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataAssegnazioneCorrente_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataAssegnazioneCorrente_internal.AutoSizeMode = False
                    Me.ColonnaDataAssegnazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataAssegnazioneCorrente_internal)

                ' The object type is shown as plain text in a text-box column rather than in the
                ' image-and-text class used for descriptions.
                Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO

                    ' The object type is built with the text-box class. Its cells therefore behave
                    ' like the other plain text columns rather than the image-and-text ones.
                    Me.ColonnaTipoOggetto_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaTipoOggetto_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaTipoOggetto_internal.ValueType = "".GetType()
                    Me.ColonnaTipoOggetto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaTipoOggetto_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaTipoOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaTipoOggetto_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaTipoOggetto_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaTipoOggetto_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaTipoOggetto_internal.AutoSizeMode = False
                    Me.ColonnaTipoOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTipoOggetto_internal)

                ' The object description is an image-and-text column typed String. It is unrelated
                ' to the object-type column above except that both may appear in the same layout.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO

                    Me.ColonnaDescrizioneOggetto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneOggetto_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneOggetto_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneOggetto_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneOggetto_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneOggetto_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneOggetto_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOggetto_internal)

                ' The contact workstation description uses the image-and-text class. Its width
                ' sizing is left to the grid-wide setting, like every other column here.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO

                    Me.ColonnaDescrizionePostazioneContatto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizionePostazioneContatto_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizionePostazioneContatto_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizionePostazioneContatto_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizionePostazioneContatto_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizionePostazioneContatto_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizionePostazioneContatto_internal.AutoSizeMode = False
                    Me.ColonnaDescrizionePostazioneContatto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePostazioneContatto_internal)

                ' The alternative contact fields (name, phone, email, address, notes) are all
                ' plain text columns. Phone numbers are strings here, so leading zeros and symbols
                ' are kept.
                Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO

                    ' The alternative contact's name is plain text with an empty format and left
                    ' alignment. The name sorts by its full text, so entries written surname first
                    ' and first name first mix in the order of their first characters.
                    Me.ColonnaNomeContattoAlternativo_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNomeContattoAlternativo_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNomeContattoAlternativo_internal.ValueType = "".GetType()
                    Me.ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNomeContattoAlternativo_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNomeContattoAlternativo_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNomeContattoAlternativo_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNomeContattoAlternativo_internal.AutoSizeMode = False
                    Me.ColonnaNomeContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNomeContattoAlternativo_internal)


                ' Because the phone number is held as text, a value like 0039... keeps its leading
                ' zeros. Sorting is by character, not by numeric value.
                Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO

                    Me.ColonnaTelefonoContattoAlternativo_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaTelefonoContattoAlternativo_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaTelefonoContattoAlternativo_internal.ValueType = "".GetType()
                    Me.ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaTelefonoContattoAlternativo_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaTelefonoContattoAlternativo_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaTelefonoContattoAlternativo_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaTelefonoContattoAlternativo_internal.AutoSizeMode = False
                    Me.ColonnaTelefonoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefonoContattoAlternativo_internal)


                ' The alternative contact's email is stored as text. The grid shows it as plain
                ' text, and nothing in this column setup turns it into a link.
                Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO

                    Me.ColonnaEMailContattoAlternativo_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaEMailContattoAlternativo_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaEMailContattoAlternativo_internal.ValueType = "".GetType()
                    Me.ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaEMailContattoAlternativo_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaEMailContattoAlternativo_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaEMailContattoAlternativo_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaEMailContattoAlternativo_internal.AutoSizeMode = False
                    Me.ColonnaEMailContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaEMailContattoAlternativo_internal)


                ' The alternative contact's address is a text-box column typed String. Multi-line
                ' addresses show on one line unless a style enables wrapping.
                Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO

                    Me.ColonnaIndirizzoContattoAlternativo_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaIndirizzoContattoAlternativo_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaIndirizzoContattoAlternativo_internal.ValueType = "".GetType()
                    Me.ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaIndirizzoContattoAlternativo_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaIndirizzoContattoAlternativo_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaIndirizzoContattoAlternativo_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaIndirizzoContattoAlternativo_internal.AutoSizeMode = False
                    Me.ColonnaIndirizzoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaIndirizzoContattoAlternativo_internal)

                ' The alternative contact's notes close the group of contact columns. Like the
                ' rest of that group they use the text-box class with no format.
                Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO

                    Me.ColonnaNoteContattoAlternativo_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteContattoAlternativo_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteContattoAlternativo_internal.ValueType = "".GetType()
                    Me.ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteContattoAlternativo_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteContattoAlternativo_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteContattoAlternativo_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteContattoAlternativo_internal.AutoSizeMode = False
                    Me.ColonnaNoteContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteContattoAlternativo_internal)


                ' The first problem type is an image-and-text column. The three problem-type
                ' levels that follow are separate entries, each with its own field and position in
                ' the layout.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1

                    Me.ColonnaDescrizioneTipoProblema1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoProblema1_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoProblema1_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoProblema1_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoProblema1_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoProblema1_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoProblema1_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoProblema1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema1_internal)


                ' The second problem-type level copies the first one's setup and writes to
                ' ColonnaDescrizioneTipoProblema2_internal.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2

                    Me.ColonnaDescrizioneTipoProblema2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoProblema2_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoProblema2_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoProblema2_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoProblema2_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoProblema2_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoProblema2_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoProblema2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema2_internal)

                ' The third problem-type level completes the set. Any level not present in the
                ' layout leaves its field holding the column from an earlier rebuild, if there was
                ' one.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3

                    Me.ColonnaDescrizioneTipoProblema3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoProblema3_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoProblema3_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoProblema3_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoProblema3_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoProblema3_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoProblema3_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoProblema3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema3_internal)

                ' The problem title is a text-box column. It sorts alphabetically by title, so
                ' titles beginning with lower-case letters order according to the comparer's
                ' culture rules.
                Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA

                    Me.ColonnaTitoloProblema_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaTitoloProblema_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaTitoloProblema_internal.ValueType = "".GetType()
                    Me.ColonnaTitoloProblema_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaTitoloProblema_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaTitoloProblema_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaTitoloProblema_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaTitoloProblema_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaTitoloProblema_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaTitoloProblema_internal.AutoSizeMode = False
                    Me.ColonnaTitoloProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTitoloProblema_internal)

                ' The problem notes column is plain text with left alignment and no format,
                ' matching the other notes columns.
                Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA

                    Me.ColonnaNoteProblema_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteProblema_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteProblema_internal.ValueType = "".GetType()
                    Me.ColonnaNoteProblema_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteProblema_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteProblema_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteProblema_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteProblema_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteProblema_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteProblema_internal.AutoSizeMode = False
                    Me.ColonnaNoteProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteProblema_internal)


                ' The first support-group type is an image-and-text column typed String. It is
                ' independent of DESCRIZIONE_GRUPPO_SUPPORTO built earlier.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1

                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto1_internal)

                ' The second support-group type mirrors the first and writes to its own field.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2

                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto2_internal)

                ' The cancellation date follows the standard date-time setup. A row with no
                ' cancellation still has a cell here, and what that cell shows depends on the
                ' value the filling code puts in it.
                Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO

                    Me.ColonnaDataAnnullamento_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataAnnullamento_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataAnnullamento_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataAnnullamento_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataAnnullamento_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataAnnullamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataAnnullamento_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataAnnullamento_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataAnnullamento_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataAnnullamento_internal.AutoSizeMode = False
                    Me.ColonnaDataAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataAnnullamento_internal)

                ' The cancellation operator's login uses the image-and-text class, like the other
                ' operator logins, and an empty format.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO

                    Me.ColonnaLoginOperatoreAnnullamento_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreAnnullamento_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreAnnullamento_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreAnnullamento_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreAnnullamento_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreAnnullamento_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreAnnullamento_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAnnullamento_internal)

                ' The first-processing date is a DateTime column formatted with
                ' FormatoDataOraBreve and left-aligned.
                Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE

                    Me.ColonnaDataPrimaLavorazione_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataPrimaLavorazione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataPrimaLavorazione_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataPrimaLavorazione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataPrimaLavorazione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataPrimaLavorazione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataPrimaLavorazione_internal.AutoSizeMode = False
                    Me.ColonnaDataPrimaLavorazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataPrimaLavorazione_internal)

                ' The current-processing date mirrors the first-processing date. Each has its own
                ' field, so code reading one never sees the other's column.
                Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE

                    Me.ColonnaDataLavorazioneCorrente_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataLavorazioneCorrente_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataLavorazioneCorrente_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataLavorazioneCorrente_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataLavorazioneCorrente_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataLavorazioneCorrente_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataLavorazioneCorrente_internal.AutoSizeMode = False
                    Me.ColonnaDataLavorazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataLavorazioneCorrente_internal)

                ' The processing duration is typed TimeSpan and right-aligned, matching
                ' DURATA_SOSPENSIONE.
                Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE

                    ' A cell must hold a TimeSpan for the interval format to apply, for example
                    ' TimeSpan.FromHours(2.5) for two and a half hours.
                    Me.ColonnaMinutiLavorazioneTotale_internal = New DataGridViewTextBoxColumn()
                    ' The total processing duration's Tag carries DURATA_LAVORAZIONE, which is how
                    ' code can tell this column apart from the suspension duration even though
                    ' both use the same setup.
                    Me.ColonnaMinutiLavorazioneTotale_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaMinutiLavorazioneTotale_internal.ValueType = System.TimeSpan.Zero.GetType()
                    Me.ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' The same FormatoIntervalloBreve setting drives both duration columns, so
                    ' changing it changes both at the next rebuild. Under the standard "c" format,
                    ' 150 minutes shows as 02:30:00.
                    Me.ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                    Me.ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaMinutiLavorazioneTotale_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaMinutiLavorazioneTotale_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaMinutiLavorazioneTotale_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaMinutiLavorazioneTotale_internal.AutoSizeMode = False
                    Me.ColonnaMinutiLavorazioneTotale_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiLavorazioneTotale_internal)

                ' The first solution type is an image-and-text column typed String. The three
                ' solution-type levels parallel the three problem-type levels above.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1

                    Me.ColonnaDescrizioneTipoSoluzione1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoSoluzione1_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoSoluzione1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione1_internal)

                ' The second solution-type level copies the first one's setup and uses its own
                ' field.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2

                    Me.ColonnaDescrizioneTipoSoluzione2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoSoluzione2_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoSoluzione2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione2_internal)

                ' The third solution-type level finishes the set. Its Name comes from the layout
                ' entry, upper-cased, like every other column.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3

                    Me.ColonnaDescrizioneTipoSoluzione3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoSoluzione3_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoSoluzione3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione3_internal)

                ' The solution notes column is a plain text-box column, the last of the notes
                ' columns in this method.
                Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE

                    Me.ColonnaNoteSoluzione_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteSoluzione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteSoluzione_internal.ValueType = "".GetType()
                    Me.ColonnaNoteSoluzione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteSoluzione_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteSoluzione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteSoluzione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteSoluzione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteSoluzione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteSoluzione_internal.AutoSizeMode = False
                    Me.ColonnaNoteSoluzione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteSoluzione_internal)

                ' The rating date follows the standard date-time setup and sorts chronologically
                ' when its cells hold DateTime values.
                Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE

                    Me.ColonnaDataValutazione_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataValutazione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataValutazione_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataValutazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataValutazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataValutazione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataValutazione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataValutazione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataValutazione_internal.AutoSizeMode = False
                    Me.ColonnaDataValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataValutazione_internal)

                ' The rating operator's login uses the image-and-text class, typed String and
                ' left-aligned.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE

                    Me.ColonnaLoginOperatoreValutazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreValutazione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreValutazione_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreValutazione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreValutazione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreValutazione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreValutazione_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreValutazione_internal)

                ' The rating is stored in a Byte, right-aligned with no format.
                Case IndiceColonnaTabellaChiamate.VALUTAZIONE

                    Me.ColonnaValutazione_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaValutazione_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Byte holds 0 to 255. An edited value outside that range cannot be parsed
                    ' into the cell, and the grid reports it as a data error instead of storing
                    ' it.
                    Me.ColonnaValutazione_internal.ValueType = GetType(System.Byte)
                    ' The rating keeps the grid font's own style. Unlike the year and call number,
                    ' it is right-aligned without Bold.
                    Me.ColonnaValutazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaValutazione_internal.DefaultCellStyle.Format = ""
                    ' Right alignment lines up single- and multi-digit ratings at the same edge,
                    ' so 5 and 10 end at the same place.
                    Me.ColonnaValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaValutazione_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaValutazione_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaValutazione_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaValutazione_internal.AutoSizeMode = False
                    Me.ColonnaValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaValutazione_internal)

                ' The support supplier description is an image-and-text column typed String,
                ' left-aligned with no format.
                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO

                    Me.ColonnaDescrizioneFornitoreSupporto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFornitoreSupporto_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = False
                    Me.ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFornitoreSupporto_internal)

                ' The external call code is free text and sorts alphabetically.
                Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA

                    Me.ColonnaCodiceChiamataEsterna_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaCodiceChiamataEsterna_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Holding the external code as text keeps leading zeros and letters as
                    ' written. For example, 00123 stays 00123 instead of becoming 123.
                    Me.ColonnaCodiceChiamataEsterna_internal.ValueType = "".GetType()
                    Me.ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaCodiceChiamataEsterna_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaCodiceChiamataEsterna_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaCodiceChiamataEsterna_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaCodiceChiamataEsterna_internal.AutoSizeMode = False
                    Me.ColonnaCodiceChiamataEsterna_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaCodiceChiamataEsterna_internal)

                Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA

                    ' The field name ColonnaDataScadenzaAttività_internal contains an accented
                    ' letter, which Visual Basic allows in identifiers. References must use that
                    ' exact spelling.
                    Me.ColonnaDataScadenzaAttività_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataScadenzaAttività_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataScadenzaAttività_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' The activity due date uses the same short date-time format as every other
                    ' date column. A change to FormatoDataOraBreve therefore affects all of them
                    ' together at the next rebuild.
                    Me.ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataScadenzaAttività_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataScadenzaAttività_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataScadenzaAttività_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataScadenzaAttività_internal.AutoSizeMode = False
                    Me.ColonnaDataScadenzaAttività_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataScadenzaAttività_internal)

                ' The completion percentage is a Byte column, right-aligned, and shows the bare
                ' number.
                Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO

                    ' The completion percentage is built with the text-box class. Rows receive
                    ' plain cells here, not a progress-bar style cell.
                    Me.ColonnaPercentualeCompletamento_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaPercentualeCompletamento_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Byte covers the 0 to 100 range of a percentage, with room to spare up to
                    ' 255. Nothing here limits the value to 100.
                    Me.ColonnaPercentualeCompletamento_internal.ValueType = GetType(System.Byte)
                    Me.ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' With an empty format the value is shown bare, so 75 appears as 75 rather
                    ' than 75 %. The header text is the only place where the unit can appear.
                    Me.ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Format = ""
                    ' Right alignment lines up percentages of different lengths, so 5 and 100 end
                    ' at the same edge.
                    Me.ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaPercentualeCompletamento_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaPercentualeCompletamento_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaPercentualeCompletamento_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaPercentualeCompletamento_internal.AutoSizeMode = False
                    Me.ColonnaPercentualeCompletamento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaPercentualeCompletamento_internal)

                ' The last-modification date follows the standard date-time setup and sorts
                ' chronologically when its cells hold DateTime values.
                Case IndiceColonnaTabellaChiamate.DATA_MODIFICA

                    Me.ColonnaDataModifica_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataModifica_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataModifica_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataModifica_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataModifica_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataModifica_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataModifica_internal.AutoSizeMode = False
                    Me.ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataModifica_internal)

                ' The modifying operator's login uses the image-and-text class, matching the other
                ' operator login columns.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA

                    Me.ColonnaLoginOperatoreModifica_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreModifica_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreModifica_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreModifica_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreModifica_internal.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreModifica_internal)


                ' The three limit dates that follow (response, start of processing, fix) are
                ' DateTime columns set up like DATA_APERTURA.
                Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE

                    ' The response-limit date is the first of three limit dates. Each has its own
                    ' field and can be placed anywhere in the layout.
                    Me.ColonnaDataResponseLimite_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataResponseLimite_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataResponseLimite_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataResponseLimite_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataResponseLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataResponseLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataResponseLimite_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataResponseLimite_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataResponseLimite_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataResponseLimite_internal.AutoSizeMode = False
                    Me.ColonnaDataResponseLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataResponseLimite_internal)


                ' The start-of-processing limit date mirrors the response limit and writes to
                ' ColonnaDataStartProcessingLimite_internal.
                Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE

                    Me.ColonnaDataStartProcessingLimite_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataStartProcessingLimite_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataStartProcessingLimite_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataStartProcessingLimite_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataStartProcessingLimite_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataStartProcessingLimite_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataStartProcessingLimite_internal.AutoSizeMode = False
                    Me.ColonnaDataStartProcessingLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataStartProcessingLimite_internal)


                ' This is the last Case. Any IndiceColonna value without a Case, here or above,
                ' adds no column to the grid.
                Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE

                    ' The fix-limit date is built with the same date-time setup as the two limit
                    ' dates before it.
                    Me.ColonnaDataFixLimite_internal = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataFixLimite_internal.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataFixLimite_internal.ValueType = Date.Now.GetType()
                    Me.ColonnaDataFixLimite_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataFixLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    Me.ColonnaDataFixLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataFixLimite_internal.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataFixLimite_internal.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataFixLimite_internal.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataFixLimite_internal.AutoSizeMode = False
                    Me.ColonnaDataFixLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Once the loop ends, the grid holds exactly one column per non-empty layout
                    ' position whose IndiceColonna has a Case here, in ascending position order.
                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataFixLimite_internal)


            End Select


        Next

    End Sub

End Class

' Builds the open-calls grid's columns from a per-position configuration and overrides the
' inherited builder. The grid is emptied first. Then each position from PRIMA_COLONNA to
' ULTIMA_COLONNA is looked up with ColonnaPerOrdine, and the descriptor found there is dispatched
' on its IndiceColonna to a Case that creates one typed column. Each new column is stored in a
' form field and appended to GrigliaDatiVB, so the field and the grid share one object until the
' next rebuild. The date and duration patterns are read from ChiaviRegistro_public, and every font
' is derived from the grid's font, both at build time. The configuration is only read here, so a
' later change to it takes effect only when this method runs again.
Imports LanleRix.ModuliComuniTelefonate
Imports LanleRix.StoredProcedures.ChiamateSchedulate
Imports LanleRix.StoredProcedures.SchedeContatto
Imports LanleRix.Oggetti
Imports LanleRix.ModuliComuni.Chiamate

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Rebuilds the open-calls grid's columns from the configured column list, one column per
    ''' configured position, in position order. Every call discards the existing columns and
    ''' rebuilds them, and the form's column fields are reassigned to the new column objects.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaChiamateAperte()
        ' The grid is emptied before anything is added, because every Case below calls
        ' Columns.Add. Calling this method a second time without the Clear would append a second
        ' full set of columns after the first.
        GrigliaDatiVB.Columns.Clear()

        ' The loop variable is of the enum type itself. It steps by one from PRIMA_COLONNA to
        ' ULTIMA_COLONNA, both bounds included, so each position is visited once in ascending
        ' order. If the first bound were greater than the last, the body would not run and the
        ' grid would stay empty after the Clear above. ColonnaPerOrdine is called once for the
        ' Nothing test and once more by the With, and the settings below use only the object the
        ' With obtained.
        For I As IndiceColonnaTabellaChiamate = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA
            ' A position with no configured column gives Nothing and is skipped, so gaps in the
            ' configured order add nothing and leave no empty column. The grid then has fewer
            ' columns than there are positions.
            If TabellaChiamateAperte_internal.ColonnaPerOrdine(I) IsNot Nothing Then
                ' Inside the With, the dotted members come from the configured column at this
                ' position. Its index, header, name and visibility flag drive every setting below.
                With TabellaChiamateAperte_internal.ColonnaPerOrdine(I)
                    ' The Select has no Case Else. A configured column whose IndiceColonna matches
                    ' none of these cases adds nothing to the grid, and no error is raised. A new
                    ' value in IndiceColonnaTabellaChiamate therefore needs its own Case here
                    ' before it can appear.
                    Select Case .IndiceColonna

                        ' Each Case builds one column with the same steps, in the same order. The
                        ' column gets a type, a font, a format, an alignment, a header, a name,
                        ' visibility, sizing and sort mode, and it is added to the grid last. Only
                        ' the column class, the value type, the bold flag, the format and the
                        ' alignment vary between cases.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                            ' The form field is overwritten on every call, so it always refers to
                            ' the column built by the most recent call. If two positions carry the
                            ' same IndiceColonna, this Case runs twice and the field refers only
                            ' to the column added last.
                            ColonnaDescrizioneOrganizzazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ' The Tag holds the column's identity, which does not change when the
                            ' user reorders or renames columns. Code that needs to find a column
                            ' independently of its position or header can compare against this
                            ' value.
                            ColonnaDescrizioneOrganizzazione_internal.Tag = .IndiceColonna
                            ' The column's values are typed as String, so sorting compares them as
                            ' text. "" is used only to obtain that type.
                            ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType()
                            ' FontStyle.Regular is zero, so Or-ing it in keeps the grid font's own
                            ' style unchanged; the new Font is only a copy of the grid font, built
                            ' per column. If the grid font is Italic, this column's cells stay
                            ' Italic and nothing is added.
                            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' An empty format string applies no pattern, so the values show as
                            ' their plain text.
                            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                            ' Text columns are left-aligned. The numeric and duration columns
                            ' below are right-aligned instead.
                            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ' The header shows the configured heading, not the column name, so two
                            ' columns may share a header text while keeping distinct Name and Tag
                            ' values.
                            ColonnaDescrizioneOrganizzazione_internal.HeaderText = .IntestazioneColonna
                            ' Names are stored upper-cased. Any code that compares a column's Name
                            ' directly with a configured name has to upper-case that name too, or
                            ' the two strings will not be equal.
                            ColonnaDescrizioneOrganizzazione_internal.Name = UCase(.NomeColonna)
                            ' A hidden column is still created and added, so it still holds cell
                            ' values and can still be found by Name or Tag. Only its display
                            ' depends on SwMostraColonna.
                            ColonnaDescrizioneOrganizzazione_internal.Visible() = .SwMostraColonna
                            ' NotSet makes the column follow the grid's own AutoSizeColumnsMode.
                            ' Changing the grid-level setting therefore changes the sizing of
                            ' every column built here.
                            ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ' Automatic lets a header click sort the rows. Rows are ordered by the
                            ' cell values, so typed values such as Integer sort by number: 9 comes
                            ' before 10. If the same values were text, "10" would come before "9".
                            ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' Add appends at the end, which is why the loop order decides the
                            ' column order. Adding a column anywhere other than inside this loop
                            ' would shift the positions of every later column.
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)

                        ' The reference year is typed Int16, which holds values up to 32767, so
                        ' any four-digit year fits.
                        Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                            ' The reference year is a plain text-box column. The field now points
                            ' to this new object. A reference to the year column taken before this
                            ' call still points to the column that the Clear at the top removed
                            ' from the grid, so changes made through that old reference no longer
                            ' affect anything on screen.
                            ColonnaAnnoRiferimento_internal = New DataGridViewTextBoxColumn
                            ' Tag stores the enum value boxed as Object. Code that reads it back
                            ' has to convert it before comparing, for example CType(col.Tag,
                            ' IndiceColonnaTabellaChiamate) =
                            ' IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO. That comparison keeps
                            ' finding this column even when the configuration moves it to another
                            ' position.
                            ColonnaAnnoRiferimento_internal.Tag = .IndiceColonna
                            ' The Int16 type makes a header-click sort order the years
                            ' numerically, not as text.
                            ColonnaAnnoRiferimento_internal.ValueType = getType(Int16)
                            ' Bold is Or-ed onto the grid font's style rather than replacing it,
                            ' so an Italic grid font gives Italic plus Bold here, and a Regular
                            ' grid font gives plain Bold. Only this column and the call number
                            ' column are drawn bold.
                            ColonnaAnnoRiferimento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ' With no pattern, the Int16 value prints in general form. A
                            ' four-digit year therefore shows as exactly its four digits, with no
                            ' thousands separator, and a year below 1000 shows with fewer digits
                            ' and no padding.
                            ColonnaAnnoRiferimento_internal.DefaultCellStyle.Format = ""
                            ' Numbers are right-aligned so their digits line up: 7 and 1234 end at
                            ' the same edge.
                            ColonnaAnnoRiferimento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ' The heading is copied once, at build time. Renaming the heading in
                            ' the configuration afterwards leaves this header unchanged until the
                            ' columns are rebuilt by another call.
                            ColonnaAnnoRiferimento_internal.HeaderText = .IntestazioneColonna
                            ' For a configured name such as "annoRif", the column Name becomes
                            ' "ANNORIF". Two configured names that differ only in letter case end
                            ' up identical here.
                            ColonnaAnnoRiferimento_internal.Name = UCase(.NomeColonna)
                            ' Visibility is applied only while the column is built. A later change
                            ' to Visible on this column lasts only until the next rebuild, which
                            ' creates a fresh column and applies SwMostraColonna again.
                            ColonnaAnnoRiferimento_internal.Visible() = .SwMostraColonna
                            ' NotSet defers to the grid's own mode. If the grid used Fill, for
                            ' instance, the available width would be shared among this year column
                            ' and every other column that is also NotSet.
                            ColonnaAnnoRiferimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ' With Automatic mode, a header click sorts the grid's rows by this
                            ' column and shows the sort glyph in the header.
                            ColonnaAnnoRiferimento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' The index this column receives equals the number of columns already
                            ' added in this call. If the year column is the first configured
                            ' position that has a descriptor, it becomes column 0, even when
                            ' earlier positions were empty.
                            GrigliaDatiVB.Columns.Add(ColonnaAnnoRiferimento_internal)

                        ' The call number is typed Integer and right-aligned, so sorting orders
                        ' call numbers by value.
                        Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                            ' This field is reassigned only when NUMERO_CHIAMATA is configured at
                            ' some position. When it is not, nothing here sets the field to
                            ' Nothing, so it keeps the column from an earlier call even though
                            ' Clear removed that column from the grid. The same holds for every
                            ' column field in this method.
                            ColonnaNumeroChiamata_internal = New DataGridViewTextBoxColumn
                            ' Because the Tag is NUMERO_CHIAMATA, a search through
                            ' GrigliaDatiVB.Columns that compares Tag values finds this column
                            ' wherever the configuration placed it, and whatever name or heading
                            ' it was given.
                            ColonnaNumeroChiamata_internal.Tag = .IndiceColonna
                            ' Integer covers call numbers up to 2147483647.
                            ColonnaNumeroChiamata_internal.ValueType = getType(Integer)
                            ' Like the year column, this adds Bold to whatever style the grid font
                            ' already has. Those two columns are the only bold ones built by this
                            ' method.
                            ColonnaNumeroChiamata_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ' No pattern is set, so a call number such as 1234567 shows as
                            ' 1234567, without thousands separators and without padding.
                            ColonnaNumeroChiamata_internal.DefaultCellStyle.Format = ""
                            ColonnaNumeroChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ' The heading is copied as it stands. Only the Name is upper-cased, so
                            ' the header keeps the capitalisation written in the configuration.
                            ColonnaNumeroChiamata_internal.HeaderText = .IntestazioneColonna
                            ColonnaNumeroChiamata_internal.Name = UCase(.NomeColonna)
                            ColonnaNumeroChiamata_internal.Visible() = .SwMostraColonna
                            ColonnaNumeroChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ' A first click on this header sorts the calls by number, and a second
                            ' click on the same header reverses the order.
                            ColonnaNumeroChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' After this Add, the column belongs to GrigliaDatiVB. The field
                            ' therefore gives direct access to the grid's call-number column
                            ' without a lookup by Name or Tag, as long as no later call has
                            ' rebuilt the grid.
                            GrigliaDatiVB.Columns.Add(ColonnaNumeroChiamata_internal)

                        ' Every date column in this method is typed Date, left-aligned, and
                        ' formatted with ChiaviRegistro.FormatoDataOraBreve. Changing that one
                        ' value changes the display of all of them at once.
                        Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                            ' Fifteen Cases in this method build Date-typed columns, and all of
                            ' them use FormatoDataOraBreve and MiddleLeft. A change to how dates
                            ' are displayed has to be repeated in each of those Cases. This one
                            ' creates a plain text-box column: only the type, the pattern and the
                            ' alignment mark it as a date.
                            ColonnaDataApertura_internal = New DataGridViewTextBoxColumn
                            ' Code that stores a user's column choice can save this Tag value
                            ' instead of the column index. The index depends on which positions
                            ' are configured, but the Tag does not.
                            ColonnaDataApertura_internal.Tag = .IndiceColonna
                            ' The Date type makes sorting chronological rather than alphabetical
                            ' on the formatted text. New Date() is used only to obtain that type.
                            ColonnaDataApertura_internal.ValueType = New Date().GetType()
                            ' The font is a new object built from the grid's font as it is at this
                            ' moment. It is set on the column's own style, so a later change to
                            ' GrigliaDatiVB.Font does not reach this column until the next
                            ' rebuild.
                            ColonnaDataApertura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' The pattern is applied only when the cell holds a Date. A cell
                            ' holding Nothing or DBNull shows the grid's null text, and this
                            ' pattern is not used.
                            ColonnaDataApertura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ' Left alignment is shared by every date column in this method. The
                            ' duration columns use MiddleRight instead.
                            ColonnaDataApertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataApertura_internal.HeaderText = .IntestazioneColonna
                            ' For a configured name such as "dataApertura", the column Name
                            ' becomes "DATAAPERTURA". Lookups by that upper-cased Name find this
                            ' column regardless of its heading.
                            ColonnaDataApertura_internal.Name = UCase(.NomeColonna)
                            ColonnaDataApertura_internal.Visible() = .SwMostraColonna
                            ColonnaDataApertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' The pattern string was copied into the column's style when the
                            ' Format line ran. If ChiaviRegistro_public.FormatoDataOraBreve
                            ' changes later, this column keeps the old pattern until the next
                            ' rebuild.
                            GrigliaDatiVB.Columns.Add(ColonnaDataApertura_internal)

                        ' Operator login columns are built with DataGridViewImageAndTextColumn,
                        ' not the plain text-box column used for free text and dates. Each
                        ' column's cell type comes from the class chosen here.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                            ' Only the column class differs from a text-box column here. Every
                            ' other setting follows the shared pattern.
                            ColonnaLoginOperatoreApertura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ' The Tag is what distinguishes this opening-operator column from the
                            ' other login columns. They share the same class and the same
                            ' settings, and only the field and IndiceColonna differ between them.
                            ColonnaLoginOperatoreApertura_internal.Tag = .IndiceColonna
                            ColonnaLoginOperatoreApertura_internal.ValueType = "".GetType()
                            ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' An empty pattern means a login is shown exactly as it is stored in
                            ' the cell.
                            ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreApertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreApertura_internal.HeaderText = .IntestazioneColonna
                            ' Because names are upper-cased, two descriptors whose names differ
                            ' only in case produce columns with the same Name. For example,
                            ' "Login" and "LOGIN" both become "LOGIN".
                            ColonnaLoginOperatoreApertura_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreApertura_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreApertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreApertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' This column's index depends on how many descriptors at earlier
                            ' positions matched a Case. A descriptor whose IndiceColonna matches
                            ' no Case adds nothing and does not shift the columns that follow it.
                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreApertura_internal)

                        ' The next-deadline column is built the same way as the other date
                        ' columns: Date type, shared short date-time format, left alignment.
                        Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                            ' The next-deadline column is a new object on every call. A width the
                            ' user set by dragging before a rebuild is not carried over, because
                            ' the new column starts with its own default width.
                            ColonnaDataProssimaScadenza_internal = New DataGridViewTextBoxColumn
                            ColonnaDataProssimaScadenza_internal.Tag = .IndiceColonna
                            ColonnaDataProssimaScadenza_internal.ValueType = New Date().GetType()
                            ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataProssimaScadenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataProssimaScadenza_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataProssimaScadenza_internal.Name = UCase(.NomeColonna)
                            ColonnaDataProssimaScadenza_internal.Visible() = .SwMostraColonna
                            ColonnaDataProssimaScadenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataProssimaScadenza_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' Adding at the end keeps the configured order. A deadline configured
                            ' right after the opening date lands right after it in the grid,
                            ' unless a position between them is empty or holds an index with no
                            ' Case.
                            GrigliaDatiVB.Columns.Add(ColonnaDataProssimaScadenza_internal)

                        ' The call state is a plain text-box column holding String values. It is
                        ' not built with the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                            ' The state column is a new object, and the DefaultCellStyle settings
                            ' below belong to this column only. They do not change the grid's own
                            ' default cell style.
                            ColonnaStatoChiamata_internal = New DataGridViewTextBoxColumn
                            ColonnaStatoChiamata_internal.Tag = .IndiceColonna
                            ' States are typed String, so sorting by this column orders them by
                            ' their text. It does not follow any workflow order.
                            ColonnaStatoChiamata_internal.ValueType = "".GetType()
                            ColonnaStatoChiamata_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaStatoChiamata_internal.DefaultCellStyle.Format = ""
                            ColonnaStatoChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaStatoChiamata_internal.HeaderText = .IntestazioneColonna
                            ' UCase follows the current culture's casing rules. A name containing
                            ' accented letters is upper-cased as that culture defines, so "à"
                            ' becomes "À".
                            ColonnaStatoChiamata_internal.Name = UCase(.NomeColonna)
                            ' SwMostraColonna is read from this position's descriptor only.
                            ' Setting it False for the state column hides just this column and
                            ' leaves the others visible.
                            ColonnaStatoChiamata_internal.Visible() = .SwMostraColonna
                            ColonnaStatoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaStatoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' This column can be found later by comparing its Tag with
                            ' STATO_CHIAMATA. That comparison still works after the user drags the
                            ' column to a different display position.
                            GrigliaDatiVB.Columns.Add(ColonnaStatoChiamata_internal)

                        ' The support group description uses the image-and-text column class, like
                        ' the organisation and operator columns.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
                            ' The support-group column is stored in
                            ' ColonnaDescrizioneGruppoSupporto. It is replaced on each call like
                            ' the other fields, so a reference kept from before this call points
                            ' to the removed column.
                            ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneGruppoSupporto.Tag = .IndiceColonna
                            ColonnaDescrizioneGruppoSupporto.ValueType = "".GetType()
                            ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneGruppoSupporto.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneGruppoSupporto.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneGruppoSupporto.Visible() = .SwMostraColonna
                            ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic

                            ' Only this Case builds the support-group description. The
                            ' support-group-type descriptions further down are separate Cases with
                            ' their own fields and Tags.
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

                        ' The first-assignment date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                            ' The first-assignment date has its own field, separate from the
                            ' current-assignment date further down. Both columns can be in the
                            ' grid at once if both indexes are configured.
                            ColonnaDataPrimaAssegnazione_internal = New DataGridViewTextBoxColumn
                            ColonnaDataPrimaAssegnazione_internal.Tag = .IndiceColonna
                            ColonnaDataPrimaAssegnazione_internal.ValueType = New Date().GetType()
                            ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataPrimaAssegnazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataPrimaAssegnazione_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataPrimaAssegnazione_internal.Name = UCase(.NomeColonna)
                            ColonnaDataPrimaAssegnazione_internal.Visible() = .SwMostraColonna
                            ColonnaDataPrimaAssegnazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataPrimaAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' As an example of index assignment, if only ANNO_RIFERIMENTO and
                            ' NUMERO_CHIAMATA were configured at earlier positions, this column
                            ' becomes index 2 in GrigliaDatiVB.Columns.
                            GrigliaDatiVB.Columns.Add(ColonnaDataPrimaAssegnazione_internal)

                        ' The assigning operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
                            ' The assigning operator's login is one of several login columns built
                            ' identically. Only its field and IndiceColonna separate it from the
                            ' assigned operator's login in the next Case.
                            ColonnaLoginOperatoreAssegnazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreAssegnazione_internal.Tag = .IndiceColonna
                            ColonnaLoginOperatoreAssegnazione_internal.ValueType = "".GetType()
                            ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreAssegnazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreAssegnazione_internal.HeaderText = .IntestazioneColonna
                            ' Each login column takes its Name from its own descriptor. Two login
                            ' columns keep distinct Names only if their configured names still
                            ' differ after upper-casing.
                            ColonnaLoginOperatoreAssegnazione_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreAssegnazione_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreAssegnazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreAssegnazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' The column is added only after every property is set, so it enters
                            ' the grid already typed, styled and sortable.
                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnazione_internal)

                        ' The assigned operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                            ' The assigned operator's login is kept in its own field, so the form
                            ' can reach this column directly while other login columns are also
                            ' present.
                            ColonnaLoginOperatoreAssegnato_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreAssegnato_internal.Tag = .IndiceColonna
                            ColonnaLoginOperatoreAssegnato_internal.ValueType = "".GetType()
                            ' The font is a copy of the grid font with no style added. If the grid
                            ' font is Bold, this column is drawn bold too.
                            ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreAssegnato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreAssegnato_internal.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreAssegnato_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreAssegnato_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreAssegnato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnato_internal)

                        ' The assigned operator's description uses the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                            ' This description column and the assigned operator's login column
                            ' above are independent. The configuration decides whether either,
                            ' both or neither is shown.
                            ColonnaDescrizioneOperatoreAssegnato_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneOperatoreAssegnato_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneOperatoreAssegnato_internal.ValueType = "".GetType()
                            ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneOperatoreAssegnato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneOperatoreAssegnato_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneOperatoreAssegnato_internal.Name = UCase(.NomeColonna)
                            ' When SwMostraColonna is False, this column is built and added
                            ' hidden. It still counts in GrigliaDatiVB.Columns.Count, so column
                            ' indexes include hidden columns.
                            ColonnaDescrizioneOperatoreAssegnato_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneOperatoreAssegnato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneOperatoreAssegnato_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperatoreAssegnato_internal)

                        ' The suspension date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                            ' Each date Case differs from the others only in its field name and
                            ' IndiceColonna. A change to the date columns therefore has to be
                            ' copied into every date Case by hand.
                            ColonnaDataSospensione_internal = New DataGridViewTextBoxColumn
                            ColonnaDataSospensione_internal.Tag = .IndiceColonna
                            ColonnaDataSospensione_internal.ValueType = New Date().GetType()
                            ColonnaDataSospensione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataSospensione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataSospensione_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataSospensione_internal.Name = UCase(.NomeColonna)
                            ColonnaDataSospensione_internal.Visible() = .SwMostraColonna
                            ColonnaDataSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataSospensione_internal)

                        ' The suspending operator's login uses the image-and-text column class,
                        ' like the other operator logins.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                            ' As with the other column fields, the field is replaced on every
                            ' call. Only the column from the latest rebuild is reachable through
                            ' it.
                            ColonnaLoginOperatoreSospensione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreSospensione_internal.Tag = .IndiceColonna
                            ' Login values are typed String, so a header-click sort compares them
                            ' as text.
                            ColonnaLoginOperatoreSospensione_internal.ValueType = "".GetType()
                            ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaLoginOperatoreSospensione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreSospensione_internal.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreSospensione_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreSospensione_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreSospensione_internal)

                        ' The suspension description uses the image-and-text column class and no
                        ' format pattern.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                            ' The suspension date, the suspension login and this suspension
                            ' description are three independent Cases. The configuration can show
                            ' any subset of them.
                            ColonnaDescrizioneSospensione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneSospensione_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneSospensione_internal.ValueType = "".GetType()
                            ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneSospensione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneSospensione_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneSospensione_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneSospensione_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneSospensione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneSospensione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSospensione_internal)

                        ' The closing date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                            ' A rebuild gives the closing-date column a new object. Any handler or
                            ' setting attached to the old column object is not carried over to
                            ' this one.
                            ColonnaDataChiusura_internal = New DataGridViewTextBoxColumn
                            ColonnaDataChiusura_internal.Tag = .IndiceColonna
                            ColonnaDataChiusura_internal.ValueType = New Date().GetType()
                            ColonnaDataChiusura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataChiusura_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataChiusura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataChiusura_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataChiusura_internal.Name = UCase(.NomeColonna)
                            ColonnaDataChiusura_internal.Visible() = .SwMostraColonna
                            ColonnaDataChiusura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataChiusura_internal)

                        ' The closing operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                            ' The closing operator's login appears next to the closing date only
                            ' if the configuration gives them adjacent positions. The order of the
                            ' Cases here has no effect on the order of the columns in the grid.
                            ColonnaLoginOperatoreChiusura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreChiusura_internal.Tag = .IndiceColonna
                            ColonnaLoginOperatoreChiusura_internal.ValueType = "".GetType()
                            ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreChiusura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreChiusura_internal.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreChiusura_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreChiusura_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreChiusura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreChiusura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreChiusura_internal)

                        ' The contract description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                            ' Contract descriptions are typed String, so a header-click sort
                            ' orders contracts by their description text.
                            ColonnaDescrizioneContratto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneContratto_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneContratto_internal.ValueType = "".GetType()
                            ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneContratto_internal.HeaderText = .IntestazioneColonna
                            ' The name comes only from NomeColonna. The Case chosen by
                            ' IndiceColonna neither sets nor checks it, so a descriptor can pair
                            ' this index with any name.
                            ColonnaDescrizioneContratto_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneContratto_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto_internal)

                        ' The priority description uses the image-and-text column class. Its field
                        ' name is used exactly as declared, including the accented letter.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                            ' Priorities sort as text because the value type is String. If
                            ' descriptions start with digits, "10 ..." comes before "2 ...".
                            ColonnaDescrizionePriorità_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizionePriorità_internal.Tag = .IndiceColonna
                            ColonnaDescrizionePriorità_internal.ValueType = "".GetType()
                            ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizionePriorità_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizionePriorità_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizionePriorità_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità_internal)

                        ' The coverage description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                            ' The coverage description uses the image-and-text class and
                            ' MiddleLeft alignment. Every String-typed column built in this method
                            ' uses MiddleLeft.
                            ColonnaDescrizioneCopertura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneCopertura_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneCopertura_internal.ValueType = "".GetType()
                            ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneCopertura_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneCopertura_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneCopertura_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura_internal)

                        ' The three flag descriptions use the image-and-text column class, while
                        ' each flag's notes column that follows is a plain text-box column.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                            ' Each flag has a description column and a notes column with separate
                            ' indexes. The first flag's pair can be shown, hidden or ordered
                            ' independently of the other two flags.
                            ColonnaDescrizioneFlag1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFlag1_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneFlag1_internal.ValueType = "".GetType()
                            ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFlag1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFlag1_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFlag1_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFlag1_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFlag1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1_internal)

                        ' The notes for the first flag are a plain text-box column, unlike the
                        ' flag description before it.
                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                            ' The notes column is a DataGridViewTextBoxColumn, so its cells are
                            ' text-box cells. The flag description before it uses image-and-text
                            ' cells instead.
                            ColonnaNoteFlag1_internal = New DataGridViewTextBoxColumn
                            ColonnaNoteFlag1_internal.Tag = .IndiceColonna
                            ColonnaNoteFlag1_internal.ValueType = "".GetType()
                            ColonnaNoteFlag1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteFlag1_internal.DefaultCellStyle.Format = ""
                            ColonnaNoteFlag1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteFlag1_internal.HeaderText = .IntestazioneColonna
                            ColonnaNoteFlag1_internal.Name = UCase(.NomeColonna)
                            ColonnaNoteFlag1_internal.Visible() = .SwMostraColonna
                            ColonnaNoteFlag1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteFlag1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1_internal)

                        ' The second flag description follows the same layout as the first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                            ' The second flag description repeats the first flag's steps with its
                            ' own field and index. A change to one flag column has to be copied to
                            ' the others.
                            ColonnaDescrizioneFlag2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFlag2_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneFlag2_internal.ValueType = "".GetType()
                            ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFlag2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFlag2_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFlag2_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFlag2_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFlag2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2_internal)

                        ' The notes for the second flag are a plain text-box column.
                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                            ' The second flag's notes are typed String like the first flag's, so
                            ' sorting by this column orders rows by note text.
                            ColonnaNoteFlag2_internal = New DataGridViewTextBoxColumn
                            ColonnaNoteFlag2_internal.Tag = .IndiceColonna
                            ColonnaNoteFlag2_internal.ValueType = "".GetType()
                            ColonnaNoteFlag2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteFlag2_internal.DefaultCellStyle.Format = ""
                            ColonnaNoteFlag2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteFlag2_internal.HeaderText = .IntestazioneColonna
                            ColonnaNoteFlag2_internal.Name = UCase(.NomeColonna)
                            ColonnaNoteFlag2_internal.Visible() = .SwMostraColonna
                            ColonnaNoteFlag2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteFlag2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2_internal)

                        ' The third flag description follows the same layout as the first two.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                            ' The third flag description is the last of the three flag
                            ' descriptions. No loop builds the flags, so another flag would need
                            ' its own Case and field.
                            ColonnaDescrizioneFlag3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFlag3_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneFlag3_internal.ValueType = "".GetType()
                            ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFlag3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFlag3_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFlag3_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFlag3_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFlag3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3_internal)

                        ' The notes for the third flag are a plain text-box column.
                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                            ' If NOTE_FLAG3 is configured but hidden, the column still exists.
                            ' Code that reads or writes row cells through this column behaves the
                            ' same whether or not the column is shown.
                            ColonnaNoteFlag3_internal = New DataGridViewTextBoxColumn
                            ColonnaNoteFlag3_internal.Tag = .IndiceColonna
                            ColonnaNoteFlag3_internal.ValueType = "".GetType()
                            ColonnaNoteFlag3_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteFlag3_internal.DefaultCellStyle.Format = ""
                            ColonnaNoteFlag3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteFlag3_internal.HeaderText = .IntestazioneColonna
                            ColonnaNoteFlag3_internal.Name = UCase(.NomeColonna)
                            ColonnaNoteFlag3_internal.Visible() = .SwMostraColonna
                            ColonnaNoteFlag3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteFlag3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3_internal)

                        ' The two duration columns are typed TimeSpan and formatted with
                        ' ChiaviRegistro.FormatoIntervalloBreve. That pattern must be valid for
                        ' TimeSpan formatting, not date formatting, or the values cannot be shown.
                        Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                            ' The suspension-duration column is a plain text-box column. Only the
                            ' TimeSpan value type, the interval pattern and the right alignment
                            ' set it apart from the text columns.
                            ColonnaMinutiSospensioneTotali_internal = New DataGridViewTextBoxColumn
                            ' Its Tag is DURATA_SOSPENSIONE. That is how code can tell it apart
                            ' from the work-duration column, which is built further down with
                            ' identical settings.
                            ColonnaMinutiSospensioneTotali_internal.Tag = .IndiceColonna
                            ' TimeSpan(0, 0, 0) is used only to obtain the type. The cells are
                            ' expected to hold TimeSpan values, so durations sort by length: 1:30
                            ' comes before 12:00.
                            ColonnaMinutiSospensioneTotali_internal.ValueType = New TimeSpan(0, 0, 0).GetType()
                            ' The duration cells use the grid's font with no added style, unlike
                            ' the year and call-number columns, which add Bold.
                            ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' The interval format comes from
                            ' ChiaviRegistro.FormatoIntervalloBreve, the same value used by the
                            ' work-duration column, so both durations always share one display
                            ' format.
                            ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                            ' Durations are right-aligned like the numeric columns, so intervals
                            ' of different lengths line up on their last digit.
                            ColonnaMinutiSospensioneTotali_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaMinutiSospensioneTotali_internal.HeaderText = .IntestazioneColonna
                            ColonnaMinutiSospensioneTotali_internal.Name = UCase(.NomeColonna)
                            ColonnaMinutiSospensioneTotali_internal.Visible() = .SwMostraColonna
                            ColonnaMinutiSospensioneTotali_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaMinutiSospensioneTotali_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' After this Add, a header click sorts the rows by the
                            ' suspension-duration values held in the cells.
                            GrigliaDatiVB.Columns.Add(ColonnaMinutiSospensioneTotali_internal)

                        ' The call type code is kept as String. A numeric-looking code therefore
                        ' sorts as text, so "10" comes before "9".
                        Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                            ' The call type code uses the image-and-text column class, the same
                            ' class as the call type description, even though it holds a code.
                            ColonnaCodiceTipoChiamata_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaCodiceTipoChiamata_internal.Tag = .IndiceColonna
                            ColonnaCodiceTipoChiamata_internal.ValueType = "".GetType()
                            ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Format = ""
                            ColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaCodiceTipoChiamata_internal.HeaderText = .IntestazioneColonna
                            ColonnaCodiceTipoChiamata_internal.Name = UCase(.NomeColonna)
                            ColonnaCodiceTipoChiamata_internal.Visible() = .SwMostraColonna
                            ColonnaCodiceTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaCodiceTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaCodiceTipoChiamata_internal)

                        ' The call type description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA
                            ' The call type description has its own IndiceColonna, separate from
                            ' the code's. The code and the description can sit at separate
                            ' positions, or one can be shown without the other.
                            ColonnaDescrizioneTipoChiamata_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoChiamata_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoChiamata_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoChiamata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoChiamata_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoChiamata_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoChiamata_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoChiamata_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoChiamata_internal)

                        ' The current-assignment date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                            ' The current-assignment date is separate from the first-assignment
                            ' date above. Both are Date-typed and use FormatoDataOraBreve, so they
                            ' look alike and can be told apart only by header, Name or Tag.
                            ColonnaDataAssegnazioneCorrente_internal = New DataGridViewTextBoxColumn
                            ColonnaDataAssegnazioneCorrente_internal.Tag = .IndiceColonna
                            ColonnaDataAssegnazioneCorrente_internal.ValueType = New Date().GetType()
                            ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataAssegnazioneCorrente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataAssegnazioneCorrente_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataAssegnazioneCorrente_internal.Name = UCase(.NomeColonna)
                            ColonnaDataAssegnazioneCorrente_internal.Visible() = .SwMostraColonna
                            ColonnaDataAssegnazioneCorrente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataAssegnazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataAssegnazioneCorrente_internal)

                        ' The object type is a plain text-box column, while the object description
                        ' that follows uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO
                            ' The object type is String-typed with no pattern, so it sorts object
                            ' types by their text and shows them as stored.
                            ColonnaTipoOggetto_internal = New DataGridViewTextBoxColumn
                            ColonnaTipoOggetto_internal.Tag = .IndiceColonna
                            ColonnaTipoOggetto_internal.ValueType = "".GetType()
                            ColonnaTipoOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaTipoOggetto_internal.DefaultCellStyle.Format = ""
                            ColonnaTipoOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaTipoOggetto_internal.HeaderText = .IntestazioneColonna
                            ColonnaTipoOggetto_internal.Name = UCase(.NomeColonna)
                            ColonnaTipoOggetto_internal.Visible() = .SwMostraColonna
                            ColonnaTipoOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaTipoOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaTipoOggetto_internal)

                        ' The object description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                            ColonnaDescrizioneOggetto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneOggetto_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneOggetto_internal.ValueType = "".GetType()
                            ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneOggetto_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneOggetto_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneOggetto_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)

                        ' The contact workstation description uses the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                            ' The contact workstation description is String-typed and left-aligned
                            ' like the other descriptions. Its field is reassigned only when this
                            ' index is configured.
                            ColonnaDescrizionePostazioneContatto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizionePostazioneContatto_internal.Tag = .IndiceColonna
                            ColonnaDescrizionePostazioneContatto_internal.ValueType = "".GetType()
                            ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizionePostazioneContatto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizionePostazioneContatto_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizionePostazioneContatto_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizionePostazioneContatto_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizionePostazioneContatto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizionePostazioneContatto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneContatto_internal)

                        ' All five alternative-contact columns are plain text-box columns holding
                        ' String values, with no format pattern.
                        Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                            ' The alternative-contact name is the first of five text columns for
                            ' that contact. Each of the five is configured, positioned and shown
                            ' independently of the others.
                            ColonnaNomeContattoAlternativo_internal = New DataGridViewTextBoxColumn
                            ColonnaNomeContattoAlternativo_internal.Tag = .IndiceColonna
                            ColonnaNomeContattoAlternativo_internal.ValueType = "".GetType()
                            ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Format = ""
                            ColonnaNomeContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNomeContattoAlternativo_internal.HeaderText = .IntestazioneColonna
                            ColonnaNomeContattoAlternativo_internal.Name = UCase(.NomeColonna)
                            ColonnaNomeContattoAlternativo_internal.Visible() = .SwMostraColonna
                            ColonnaNomeContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNomeContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNomeContattoAlternativo_internal)

                        ' The phone number is kept as String, so leading zeros and separators are
                        ' preserved. It also sorts as text.
                        Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                            ColonnaTelefonoContattoAlternativo_internal = New DataGridViewTextBoxColumn
                            ColonnaTelefonoContattoAlternativo_internal.Tag = .IndiceColonna
                            ColonnaTelefonoContattoAlternativo_internal.ValueType = "".GetType()
                            ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                            ' Left alignment means phone numbers of different lengths line up on
                            ' their first character, not their last.
                            ColonnaTelefonoContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaTelefonoContattoAlternativo_internal.HeaderText = .IntestazioneColonna
                            ColonnaTelefonoContattoAlternativo_internal.Name = UCase(.NomeColonna)
                            ColonnaTelefonoContattoAlternativo_internal.Visible() = .SwMostraColonna
                            ColonnaTelefonoContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaTelefonoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaTelefonoContattoAlternativo_internal)

                        ' The e-mail column is kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                            ' The e-mail address is shown exactly as stored. The column applies no
                            ' pattern to it.
                            ColonnaEMailContattoAlternativo_internal = New DataGridViewTextBoxColumn
                            ColonnaEMailContattoAlternativo_internal.Tag = .IndiceColonna
                            ColonnaEMailContattoAlternativo_internal.ValueType = "".GetType()
                            ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Format = ""
                            ColonnaEMailContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaEMailContattoAlternativo_internal.HeaderText = .IntestazioneColonna
                            ColonnaEMailContattoAlternativo_internal.Name = UCase(.NomeColonna)
                            ColonnaEMailContattoAlternativo_internal.Visible() = .SwMostraColonna
                            ColonnaEMailContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaEMailContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaEMailContattoAlternativo_internal)

                        ' The address column is kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                            ColonnaIndirizzoContattoAlternativo_internal = New DataGridViewTextBoxColumn
                            ColonnaIndirizzoContattoAlternativo_internal.Tag = .IndiceColonna
                            ColonnaIndirizzoContattoAlternativo_internal.ValueType = "".GetType()
                            ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Format = ""
                            ColonnaIndirizzoContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaIndirizzoContattoAlternativo_internal.HeaderText = .IntestazioneColonna
                            ColonnaIndirizzoContattoAlternativo_internal.Name = UCase(.NomeColonna)
                            ColonnaIndirizzoContattoAlternativo_internal.Visible() = .SwMostraColonna
                            ColonnaIndirizzoContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaIndirizzoContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaIndirizzoContattoAlternativo_internal)

                        ' The alternative-contact notes are kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                            ' The alternative-contact notes close the group of five contact
                            ' columns. Like the other four, they use the plain text-box class.
                            ColonnaNoteContattoAlternativo_internal = New DataGridViewTextBoxColumn
                            ColonnaNoteContattoAlternativo_internal.Tag = .IndiceColonna
                            ColonnaNoteContattoAlternativo_internal.ValueType = "".GetType()
                            ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Format = ""
                            ColonnaNoteContattoAlternativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteContattoAlternativo_internal.HeaderText = .IntestazioneColonna
                            ColonnaNoteContattoAlternativo_internal.Name = UCase(.NomeColonna)
                            ColonnaNoteContattoAlternativo_internal.Visible() = .SwMostraColonna
                            ColonnaNoteContattoAlternativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteContattoAlternativo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteContattoAlternativo_internal)

                        ' The three problem-type descriptions use the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1
                            ' The three problem-type description columns differ only in their
                            ' field and index. Each level can be shown or hidden on its own.
                            ColonnaDescrizioneTipoProblema1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoProblema1_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoProblema1_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoProblema1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoProblema1_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoProblema1_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoProblema1_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoProblema1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoProblema1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema1_internal)

                        ' The second problem-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2
                            ' The second problem-type level writes only to its own field.
                            ' ColonnaDescrizioneTipoProblema1_internal is not touched when only
                            ' this level is configured.
                            ColonnaDescrizioneTipoProblema2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoProblema2_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoProblema2_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoProblema2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoProblema2_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoProblema2_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoProblema2_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoProblema2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoProblema2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema2_internal)

                        ' The third problem-type description follows the same layout as the first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                            ' The third problem-type level completes the set of three. It is
                            ' String-typed and has no pattern.
                            ColonnaDescrizioneTipoProblema3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoProblema3_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoProblema3_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoProblema3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoProblema3_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoProblema3_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoProblema3_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoProblema3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoProblema3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema3_internal)

                        ' The problem title and problem notes are plain text-box columns.
                        Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                            ' The problem title is a plain text-box column, so its cells are
                            ' text-box cells and not image-and-text cells.
                            ColonnaTitoloProblema_internal = New DataGridViewTextBoxColumn
                            ColonnaTitoloProblema_internal.Tag = .IndiceColonna
                            ColonnaTitoloProblema_internal.ValueType = "".GetType()
                            ColonnaTitoloProblema_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaTitoloProblema_internal.DefaultCellStyle.Format = ""
                            ColonnaTitoloProblema_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaTitoloProblema_internal.HeaderText = .IntestazioneColonna
                            ColonnaTitoloProblema_internal.Name = UCase(.NomeColonna)
                            ColonnaTitoloProblema_internal.Visible() = .SwMostraColonna
                            ColonnaTitoloProblema_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaTitoloProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaTitoloProblema_internal)

                        ' The problem notes are kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                            ' Problem notes have no pattern, so the text appears exactly as it is
                            ' held in the row's cell.
                            ColonnaNoteProblema_internal = New DataGridViewTextBoxColumn
                            ColonnaNoteProblema_internal.Tag = .IndiceColonna
                            ColonnaNoteProblema_internal.ValueType = "".GetType()
                            ColonnaNoteProblema_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteProblema_internal.DefaultCellStyle.Format = ""
                            ColonnaNoteProblema_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteProblema_internal.HeaderText = .IntestazioneColonna
                            ColonnaNoteProblema_internal.Name = UCase(.NomeColonna)
                            ColonnaNoteProblema_internal.Visible() = .SwMostraColonna
                            ColonnaNoteProblema_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteProblema_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteProblema_internal)

                        ' The two support-group-type descriptions use the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1
                            ' The first support-group-type description is independent of
                            ' DESCRIZIONE_GRUPPO_SUPPORTO. Both can be configured, and they then
                            ' appear as two separate columns.
                            ColonnaDescrizioneTipoGruppoSupporto1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1_internal)

                        ' The second support-group-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                            ' The second support-group-type level mirrors the first, with its own
                            ' field and Tag.
                            ColonnaDescrizioneTipoGruppoSupporto2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2_internal)

                        ' The cancellation date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO
                            ' The cancellation-date column is built from the configuration, not
                            ' from the row contents. It is present whenever its index is
                            ' configured, whatever values the rows hold.
                            ColonnaDataAnnullamento_internal = New DataGridViewTextBoxColumn
                            ColonnaDataAnnullamento_internal.Tag = .IndiceColonna
                            ColonnaDataAnnullamento_internal.ValueType = New Date().GetType()
                            ColonnaDataAnnullamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataAnnullamento_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataAnnullamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataAnnullamento_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataAnnullamento_internal.Name = UCase(.NomeColonna)
                            ColonnaDataAnnullamento_internal.Visible() = .SwMostraColonna
                            ColonnaDataAnnullamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataAnnullamento_internal)

                        ' The cancelling operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                            ' The cancelling operator's login follows the same steps as the other
                            ' login columns, with LOGIN_OPERATORE_ANNULLAMENTO as its Tag.
                            ColonnaLoginOperatoreAnnullamento_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreAnnullamento_internal.Tag = .IndiceColonna
                            ColonnaLoginOperatoreAnnullamento_internal.ValueType = "".GetType()
                            ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreAnnullamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreAnnullamento_internal.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreAnnullamento_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreAnnullamento_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreAnnullamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreAnnullamento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAnnullamento_internal)

                        ' The first-processing date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                            ' The first-processing date and the current-processing date below are
                            ' separate columns, each with its own field and Tag.
                            ColonnaDataPrimaLavorazione_internal = New DataGridViewTextBoxColumn
                            ColonnaDataPrimaLavorazione_internal.Tag = .IndiceColonna
                            ColonnaDataPrimaLavorazione_internal.ValueType = New Date().GetType()
                            ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataPrimaLavorazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataPrimaLavorazione_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataPrimaLavorazione_internal.Name = UCase(.NomeColonna)
                            ColonnaDataPrimaLavorazione_internal.Visible() = .SwMostraColonna
                            ColonnaDataPrimaLavorazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataPrimaLavorazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataPrimaLavorazione_internal)

                        ' The current-processing date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                            ' The current-processing date repeats the date-column steps. Only its
                            ' field and Tag differ from the first-processing date.
                            ColonnaDataLavorazioneCorrente_internal = New DataGridViewTextBoxColumn
                            ColonnaDataLavorazioneCorrente_internal.Tag = .IndiceColonna
                            ColonnaDataLavorazioneCorrente_internal.ValueType = New Date().GetType()
                            ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataLavorazioneCorrente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataLavorazioneCorrente_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataLavorazioneCorrente_internal.Name = UCase(.NomeColonna)
                            ColonnaDataLavorazioneCorrente_internal.Visible() = .SwMostraColonna
                            ColonnaDataLavorazioneCorrente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataLavorazioneCorrente_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataLavorazioneCorrente_internal)

                        ' Same setup as the suspension duration column: TimeSpan type,
                        ' ChiaviRegistro.FormatoIntervalloBreve format, right alignment. Both
                        ' columns change together if that shared format changes.
                        Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                            ColonnaMinutiLavorazioneTotale_internal = New DataGridViewTextBoxColumn
                            ColonnaMinutiLavorazioneTotale_internal.Tag = .IndiceColonna
                            ' Only the TimeSpan type is taken from this expression. It keeps
                            ' sorting by duration rather than by the formatted text.
                            ColonnaMinutiLavorazioneTotale_internal.ValueType = New TimeSpan(0, 0, 0).GetType()
                            ' Durations are drawn in a regular copy of the grid font, so this
                            ' column is not bold, unlike the year and call-number columns.
                            ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
                            ColonnaMinutiLavorazioneTotale_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaMinutiLavorazioneTotale_internal.HeaderText = .IntestazioneColonna
                            ColonnaMinutiLavorazioneTotale_internal.Name = UCase(.NomeColonna)
                            ColonnaMinutiLavorazioneTotale_internal.Visible() = .SwMostraColonna
                            ColonnaMinutiLavorazioneTotale_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaMinutiLavorazioneTotale_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaMinutiLavorazioneTotale_internal)

                        ' The three solution-type descriptions use the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1
                            ' The three solution-type levels are separate columns, built the same
                            ' way as the three problem-type levels.
                            ColonnaDescrizioneTipoSoluzione1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoSoluzione1_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoSoluzione1_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoSoluzione1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoSoluzione1_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoSoluzione1_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoSoluzione1_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoSoluzione1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoSoluzione1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione1_internal)

                        ' The second solution-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2
                            ' The second solution-type level has its own field and Tag and is set
                            ' only when its index is configured.
                            ColonnaDescrizioneTipoSoluzione2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoSoluzione2_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoSoluzione2_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoSoluzione2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoSoluzione2_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoSoluzione2_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoSoluzione2_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoSoluzione2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoSoluzione2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione2_internal)

                        ' The third solution-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                            ColonnaDescrizioneTipoSoluzione3_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoSoluzione3_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoSoluzione3_internal.ValueType = "".GetType()
                            ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoSoluzione3_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoSoluzione3_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoSoluzione3_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoSoluzione3_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoSoluzione3_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoSoluzione3_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione3_internal)

                        ' The solution notes are a plain text-box column holding String values.
                        Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                            ' Solution notes are String-typed and left-aligned. They use text-box
                            ' cells, not image-and-text cells.
                            ColonnaNoteSoluzione_internal = New DataGridViewTextBoxColumn
                            ColonnaNoteSoluzione_internal.Tag = .IndiceColonna
                            ColonnaNoteSoluzione_internal.ValueType = "".GetType()
                            ColonnaNoteSoluzione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteSoluzione_internal.DefaultCellStyle.Format = ""
                            ColonnaNoteSoluzione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteSoluzione_internal.HeaderText = .IntestazioneColonna
                            ColonnaNoteSoluzione_internal.Name = UCase(.NomeColonna)
                            ColonnaNoteSoluzione_internal.Visible() = .SwMostraColonna
                            ColonnaNoteSoluzione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteSoluzione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteSoluzione_internal)

                        ' The evaluation date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE
                            ' The evaluation date, the evaluating operator's login and the rating
                            ' below are three separate Cases, so each can be shown without the
                            ' others.
                            ColonnaDataValutazione_internal = New DataGridViewTextBoxColumn
                            ColonnaDataValutazione_internal.Tag = .IndiceColonna
                            ColonnaDataValutazione_internal.ValueType = New Date().GetType()
                            ColonnaDataValutazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataValutazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataValutazione_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataValutazione_internal.Name = UCase(.NomeColonna)
                            ColonnaDataValutazione_internal.Visible() = .SwMostraColonna
                            ColonnaDataValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' The evaluation date takes the next grid index after whatever columns
                            ' the earlier positions produced.
                            GrigliaDatiVB.Columns.Add(ColonnaDataValutazione_internal)

                        ' The evaluating operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                            ColonnaLoginOperatoreValutazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreValutazione_internal.Tag = .IndiceColonna
                            ColonnaLoginOperatoreValutazione_internal.ValueType = "".GetType()
                            ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreValutazione_internal.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreValutazione_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreValutazione_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreValutazione_internal)

                        ' The rating is typed Byte, which holds 0 to 255. A value outside that
                        ' range cannot be stored as this type.
                        Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                            ' The rating column is a plain text-box column whose values are typed
                            ' Byte. Its text-box cells display the number as text.
                            ColonnaValutazione_internal = New DataGridViewTextBoxColumn
                            ColonnaValutazione_internal.Tag = .IndiceColonna
                            ' The Byte type makes ratings sort numerically.
                            ColonnaValutazione_internal.ValueType = getType(Byte)
                            ColonnaValutazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' No pattern is set, so a rating of 7 shows as 7.
                            ColonnaValutazione_internal.DefaultCellStyle.Format = ""
                            ' Right-aligned like the other numeric columns.
                            ColonnaValutazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ' The rating header comes from IntestazioneColonna, like every other
                            ' header. The column itself adds no scale or unit.
                            ColonnaValutazione_internal.HeaderText = .IntestazioneColonna
                            ColonnaValutazione_internal.Name = UCase(.NomeColonna)
                            ColonnaValutazione_internal.Visible() = .SwMostraColonna
                            ColonnaValutazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaValutazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaValutazione_internal)

                        ' The support supplier description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                            ' The support supplier description is String-typed, uses the
                            ' image-and-text column class and has no pattern.
                            ColonnaDescrizioneFornitoreSupporto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFornitoreSupporto_internal.Tag = .IndiceColonna
                            ColonnaDescrizioneFornitoreSupporto_internal.ValueType = "".GetType()
                            ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFornitoreSupporto_internal.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFornitoreSupporto_internal.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto_internal)

                        ' The external call code is kept as String, so it sorts as text even when
                        ' it contains only digits.
                        Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                            ' The external call code is held in a plain text-box column. Codes
                            ' that mix letters and digits are shown exactly as stored.
                            ColonnaCodiceChiamataEsterna_internal = New DataGridViewTextBoxColumn
                            ColonnaCodiceChiamataEsterna_internal.Tag = .IndiceColonna
                            ColonnaCodiceChiamataEsterna_internal.ValueType = "".GetType()
                            ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Format = ""
                            ColonnaCodiceChiamataEsterna_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaCodiceChiamataEsterna_internal.HeaderText = .IntestazioneColonna
                            ColonnaCodiceChiamataEsterna_internal.Name = UCase(.NomeColonna)
                            ColonnaCodiceChiamataEsterna_internal.Visible() = .SwMostraColonna
                            ColonnaCodiceChiamataEsterna_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaCodiceChiamataEsterna_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaCodiceChiamataEsterna_internal)

                        ' The activity deadline follows the shared date column pattern. Its field
                        ' name is used exactly as declared, including the accented letter.
                        Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                            ' The activity deadline is built like every other date column. Only
                            ' its field, its Tag and the configured heading and name differ.
                            ColonnaDataScadenzaAttività_internal = New DataGridViewTextBoxColumn
                            ColonnaDataScadenzaAttività_internal.Tag = .IndiceColonna
                            ColonnaDataScadenzaAttività_internal.ValueType = New Date().GetType()
                            ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataScadenzaAttività_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataScadenzaAttività_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataScadenzaAttività_internal.Name = UCase(.NomeColonna)
                            ColonnaDataScadenzaAttività_internal.Visible() = .SwMostraColonna
                            ColonnaDataScadenzaAttività_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataScadenzaAttività_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaAttività_internal)

                        ' The completion percentage is typed Byte. Byte holds 0 to 255, so every
                        ' percentage from 0 to 100 fits.
                        Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                            ' The completion percentage is a plain text-box column typed Byte.
                            ColonnaPercentualeCompletamento_internal = New DataGridViewTextBoxColumn
                            ColonnaPercentualeCompletamento_internal.Tag = .IndiceColonna
                            ' The Byte type makes percentages sort by value: 9 comes before 50,
                            ' which comes before 100.
                            ColonnaPercentualeCompletamento_internal.ValueType = getType(Byte)
                            ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' With no pattern, 75 shows as 75, and the column adds no percent
                            ' sign.
                            ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Format = ""
                            ' Right alignment keeps percentages of one, two and three digits lined
                            ' up.
                            ColonnaPercentualeCompletamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaPercentualeCompletamento_internal.HeaderText = .IntestazioneColonna
                            ColonnaPercentualeCompletamento_internal.Name = UCase(.NomeColonna)
                            ColonnaPercentualeCompletamento_internal.Visible() = .SwMostraColonna
                            ColonnaPercentualeCompletamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaPercentualeCompletamento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaPercentualeCompletamento_internal)

                        ' The modification date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_MODIFICA
                            ' This method adds no rows or cell values. The modification-date
                            ' column receives only type, style and sort settings.
                            ColonnaDataModifica_internal = New DataGridViewTextBoxColumn
                            ColonnaDataModifica_internal.Tag = .IndiceColonna
                            ColonnaDataModifica_internal.ValueType = New Date().GetType()
                            ColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataModifica_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataModifica_internal.Name = UCase(.NomeColonna)
                            ColonnaDataModifica_internal.Visible() = .SwMostraColonna
                            ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataModifica_internal)

                        ' The modifying operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                            ' The modifying operator's login is the last login column in the
                            ' Select. It is String-typed and left-aligned like the others.
                            ColonnaLoginOperatoreModifica_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreModifica_internal.Tag = .IndiceColonna
                            ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType()
                            ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreModifica_internal.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreModifica_internal.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreModifica_internal.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica_internal)

                        ' The three limit dates follow the shared date column pattern: Date type,
                        ' ChiaviRegistro.FormatoDataOraBreve, left alignment.
                        Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                            ' The response limit is the first of three limit dates. Each has its
                            ' own field and Tag, so the three can be configured separately.
                            ColonnaDataResponseLimite_internal = New DataGridViewTextBoxColumn
                            ColonnaDataResponseLimite_internal.Tag = .IndiceColonna
                            ColonnaDataResponseLimite_internal.ValueType = New Date().GetType()
                            ColonnaDataResponseLimite_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataResponseLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataResponseLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataResponseLimite_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataResponseLimite_internal.Name = UCase(.NomeColonna)
                            ColonnaDataResponseLimite_internal.Visible() = .SwMostraColonna
                            ColonnaDataResponseLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataResponseLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataResponseLimite_internal)

                        ' The start-processing limit date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                            ' The start-processing limit is built like the response limit, with
                            ' DATA_START_PROCESSING_LIMITE as its Tag.
                            ColonnaDataStartProcessingLimite_internal = New DataGridViewTextBoxColumn
                            ColonnaDataStartProcessingLimite_internal.Tag = .IndiceColonna
                            ColonnaDataStartProcessingLimite_internal.ValueType = New Date().GetType()
                            ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataStartProcessingLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataStartProcessingLimite_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataStartProcessingLimite_internal.Name = UCase(.NomeColonna)
                            ColonnaDataStartProcessingLimite_internal.Visible() = .SwMostraColonna
                            ColonnaDataStartProcessingLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataStartProcessingLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataStartProcessingLimite_internal)

                        ' The fix limit date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                            ' The fix limit is the final date column built here. After its Add,
                            ' the With ends and the loop moves on to the next position.
                            ColonnaDataFixLimite_internal = New DataGridViewTextBoxColumn
                            ColonnaDataFixLimite_internal.Tag = .IndiceColonna
                            ColonnaDataFixLimite_internal.ValueType = New Date().GetType()
                            ColonnaDataFixLimite_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataFixLimite_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            ColonnaDataFixLimite_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataFixLimite_internal.HeaderText = .IntestazioneColonna
                            ColonnaDataFixLimite_internal.Name = UCase(.NomeColonna)
                            ColonnaDataFixLimite_internal.Visible() = .SwMostraColonna
                            ColonnaDataFixLimite_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataFixLimite_internal.SortMode = DataGridViewColumnSortMode.Automatic

                            ' This is the last Case. A configured index that does not match any
                            ' Case above leaves that position without a column.
                            GrigliaDatiVB.Columns.Add(ColonnaDataFixLimite_internal)

                    End Select
                End With
            End If
        Next I

    End Sub

End Class

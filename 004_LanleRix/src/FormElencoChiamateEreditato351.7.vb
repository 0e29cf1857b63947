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

        For I As IndiceColonnaTabellaChiamate = TabellaChiamateAperte.PRIMA_COLONNA To TabellaChiamateAperte.ULTIMA_COLONNA
            ' A position with no configured column gives Nothing and is skipped, so gaps in the
            ' configured order add nothing and leave no empty column. The grid then has fewer
            ' columns than there are positions.
            If TabellaChiamateAperte.ColonnaPerOrdine(I) IsNot Nothing Then
                ' Inside the With, the dotted members come from the configured column at this
                ' position. Its index, header, name and visibility flag drive every setting below.
                With TabellaChiamateAperte.ColonnaPerOrdine(I)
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
                            ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ' The Tag holds the column's identity, which does not change when the
                            ' user reorders or renames columns. Code that needs to find a column
                            ' independently of its position or header can compare against this
                            ' value.
                            ColonnaDescrizioneOrganizzazione.Tag = .IndiceColonna
                            ' The column's values are typed as String, so sorting compares them as
                            ' text. "" is used only to obtain that type.
                            ColonnaDescrizioneOrganizzazione.ValueType = "".GetType()
                            ' FontStyle.Regular is zero, so Or-ing it in keeps the grid font's own
                            ' style unchanged; the new Font is only a copy of the grid font, built
                            ' per column. If the grid font is Italic, this column's cells stay
                            ' Italic and nothing is added.
                            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' An empty format string applies no pattern, so the values show as
                            ' their plain text.
                            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                            ' Text columns are left-aligned. The numeric and duration columns
                            ' below are right-aligned instead.
                            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ' The header shows the configured heading, not the column name, so two
                            ' columns may share a header text while keeping distinct Name and Tag
                            ' values.
                            ColonnaDescrizioneOrganizzazione.HeaderText = .IntestazioneColonna
                            ' Names are stored upper-cased. Any code that compares a column's Name
                            ' directly with a configured name has to upper-case that name too, or
                            ' the two strings will not be equal.
                            ColonnaDescrizioneOrganizzazione.Name = UCase(.NomeColonna)
                            ' A hidden column is still created and added, so it still holds cell
                            ' values and can still be found by Name or Tag. Only its display
                            ' depends on SwMostraColonna.
                            ColonnaDescrizioneOrganizzazione.Visible() = .SwMostraColonna
                            ' NotSet makes the column follow the grid's own AutoSizeColumnsMode.
                            ' Changing the grid-level setting therefore changes the sizing of
                            ' every column built here.
                            ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ' Automatic lets a header click sort the rows. Rows are ordered by the
                            ' cell values, so typed values such as Integer sort by number: 9 comes
                            ' before 10. If the same values were text, "10" would come before "9".
                            ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic

                            ' Add appends at the end, which is why the loop order decides the
                            ' column order. Adding a column anywhere other than inside this loop
                            ' would shift the positions of every later column.
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

                        ' The reference year is typed Int16, which holds values up to 32767, so
                        ' any four-digit year fits.
                        Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                            ColonnaAnnoRiferimento = New DataGridViewTextBoxColumn
                            ColonnaAnnoRiferimento.Tag = .IndiceColonna
                            ' The Int16 type makes a header-click sort order the years
                            ' numerically, not as text.
                            ColonnaAnnoRiferimento.ValueType = getType(Int16)
                            ' Bold is Or-ed onto the grid font's style rather than replacing it,
                            ' so an Italic grid font gives Italic plus Bold here, and a Regular
                            ' grid font gives plain Bold. Only this column and the call number
                            ' column are drawn bold.
                            ColonnaAnnoRiferimento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaAnnoRiferimento.DefaultCellStyle.Format = ""
                            ' Numbers are right-aligned so their digits line up: 7 and 1234 end at
                            ' the same edge.
                            ColonnaAnnoRiferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaAnnoRiferimento.HeaderText = .IntestazioneColonna
                            ColonnaAnnoRiferimento.Name = UCase(.NomeColonna)
                            ColonnaAnnoRiferimento.Visible() = .SwMostraColonna
                            ColonnaAnnoRiferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaAnnoRiferimento.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaAnnoRiferimento)

                        ' The call number is typed Integer and right-aligned, so sorting orders
                        ' call numbers by value.
                        Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                            ColonnaNumeroChiamata = New DataGridViewTextBoxColumn
                            ColonnaNumeroChiamata.Tag = .IndiceColonna
                            ' Integer covers call numbers up to 2147483647.
                            ColonnaNumeroChiamata.ValueType = getType(Integer)
                            ' Like the year column, this adds Bold to whatever style the grid font
                            ' already has. Those two columns are the only bold ones built by this
                            ' method.
                            ColonnaNumeroChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaNumeroChiamata.DefaultCellStyle.Format = ""
                            ColonnaNumeroChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaNumeroChiamata.HeaderText = .IntestazioneColonna
                            ColonnaNumeroChiamata.Name = UCase(.NomeColonna)
                            ColonnaNumeroChiamata.Visible() = .SwMostraColonna
                            ColonnaNumeroChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNumeroChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNumeroChiamata)

                        ' Every date column in this method is typed Date, left-aligned, and
                        ' formatted with ChiaviRegistro.FormatoDataOraBreve. Changing that one
                        ' value changes the display of all of them at once.
                        Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                            ColonnaDataApertura = New DataGridViewTextBoxColumn
                            ColonnaDataApertura.Tag = .IndiceColonna
                            ' The Date type makes sorting chronological rather than alphabetical
                            ' on the formatted text. New Date() is used only to obtain that type.
                            ColonnaDataApertura.ValueType = New Date().GetType()
                            ColonnaDataApertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' The pattern is applied only when the cell holds a Date. A cell
                            ' holding Nothing or DBNull shows the grid's null text, and this
                            ' pattern is not used.
                            ColonnaDataApertura.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataApertura.HeaderText = .IntestazioneColonna
                            ColonnaDataApertura.Name = UCase(.NomeColonna)
                            ColonnaDataApertura.Visible() = .SwMostraColonna
                            ColonnaDataApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataApertura.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataApertura)

                        ' Operator login columns are built with DataGridViewImageAndTextColumn,
                        ' not the plain text-box column used for free text and dates. Each
                        ' column's cell type comes from the class chosen here.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                            ' Only the column class differs from a text-box column here. Every
                            ' other setting follows the shared pattern.
                            ColonnaLoginOperatoreApertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreApertura.Tag = .IndiceColonna
                            ColonnaLoginOperatoreApertura.ValueType = "".GetType()
                            ColonnaLoginOperatoreApertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreApertura.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreApertura.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreApertura.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreApertura.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreApertura.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreApertura)

                        ' The next-deadline column is built the same way as the other date
                        ' columns: Date type, shared short date-time format, left alignment.
                        Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                            ColonnaDataProssimaScadenza = New DataGridViewTextBoxColumn
                            ColonnaDataProssimaScadenza.Tag = .IndiceColonna
                            ColonnaDataProssimaScadenza.ValueType = New Date().GetType()
                            ColonnaDataProssimaScadenza.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataProssimaScadenza.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataProssimaScadenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataProssimaScadenza.HeaderText = .IntestazioneColonna
                            ColonnaDataProssimaScadenza.Name = UCase(.NomeColonna)
                            ColonnaDataProssimaScadenza.Visible() = .SwMostraColonna
                            ColonnaDataProssimaScadenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataProssimaScadenza.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataProssimaScadenza)

                        ' The call state is a plain text-box column holding String values. It is
                        ' not built with the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                            ColonnaStatoChiamata = New DataGridViewTextBoxColumn
                            ColonnaStatoChiamata.Tag = .IndiceColonna
                            ColonnaStatoChiamata.ValueType = "".GetType()
                            ColonnaStatoChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaStatoChiamata.DefaultCellStyle.Format = ""
                            ColonnaStatoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaStatoChiamata.HeaderText = .IntestazioneColonna
                            ColonnaStatoChiamata.Name = UCase(.NomeColonna)
                            ColonnaStatoChiamata.Visible() = .SwMostraColonna
                            ColonnaStatoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaStatoChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaStatoChiamata)

                        ' The support group description uses the image-and-text column class, like
                        ' the organisation and operator columns.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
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

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

                        ' The first-assignment date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                            ColonnaDataPrimaAssegnazione = New DataGridViewTextBoxColumn
                            ColonnaDataPrimaAssegnazione.Tag = .IndiceColonna
                            ColonnaDataPrimaAssegnazione.ValueType = New Date().GetType()
                            ColonnaDataPrimaAssegnazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataPrimaAssegnazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataPrimaAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataPrimaAssegnazione.HeaderText = .IntestazioneColonna
                            ColonnaDataPrimaAssegnazione.Name = UCase(.NomeColonna)
                            ColonnaDataPrimaAssegnazione.Visible() = .SwMostraColonna
                            ColonnaDataPrimaAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataPrimaAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataPrimaAssegnazione)

                        ' The assigning operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
                            ColonnaLoginOperatoreAssegnazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreAssegnazione.Tag = .IndiceColonna
                            ColonnaLoginOperatoreAssegnazione.ValueType = "".GetType()
                            ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreAssegnazione.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreAssegnazione.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreAssegnazione.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnazione)

                        ' The assigned operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                            ColonnaLoginOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreAssegnato.Tag = .IndiceColonna
                            ColonnaLoginOperatoreAssegnato.ValueType = "".GetType()
                            ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreAssegnato.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreAssegnato.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreAssegnato.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnato)

                        ' The assigned operator's description uses the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                            ColonnaDescrizioneOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneOperatoreAssegnato.Tag = .IndiceColonna
                            ColonnaDescrizioneOperatoreAssegnato.ValueType = "".GetType()
                            ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneOperatoreAssegnato.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneOperatoreAssegnato.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneOperatoreAssegnato.Visible() = .SwMostraColonna
                            ColonnaDescrizioneOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperatoreAssegnato)

                        ' The suspension date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                            ColonnaDataSospensione = New DataGridViewTextBoxColumn
                            ColonnaDataSospensione.Tag = .IndiceColonna
                            ColonnaDataSospensione.ValueType = New Date().GetType()
                            ColonnaDataSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataSospensione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataSospensione.HeaderText = .IntestazioneColonna
                            ColonnaDataSospensione.Name = UCase(.NomeColonna)
                            ColonnaDataSospensione.Visible() = .SwMostraColonna
                            ColonnaDataSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataSospensione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataSospensione)

                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                            ColonnaLoginOperatoreSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreSospensione.Tag = .IndiceColonna
                            ColonnaLoginOperatoreSospensione.ValueType = "".GetType()
                            ColonnaLoginOperatoreSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreSospensione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaLoginOperatoreSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreSospensione.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreSospensione.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreSospensione.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreSospensione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreSospensione)

                        ' The suspension description uses the image-and-text column class and no
                        ' format pattern.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                            ColonnaDescrizioneSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneSospensione.Tag = .IndiceColonna
                            ColonnaDescrizioneSospensione.ValueType = "".GetType()
                            ColonnaDescrizioneSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneSospensione.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneSospensione.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneSospensione.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneSospensione.Visible() = .SwMostraColonna
                            ColonnaDescrizioneSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneSospensione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSospensione)

                        ' The closing date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                            ColonnaDataChiusura = New DataGridViewTextBoxColumn
                            ColonnaDataChiusura.Tag = .IndiceColonna
                            ColonnaDataChiusura.ValueType = New Date().GetType()
                            ColonnaDataChiusura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataChiusura.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataChiusura.HeaderText = .IntestazioneColonna
                            ColonnaDataChiusura.Name = UCase(.NomeColonna)
                            ColonnaDataChiusura.Visible() = .SwMostraColonna
                            ColonnaDataChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataChiusura.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataChiusura)

                        ' The closing operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                            ColonnaLoginOperatoreChiusura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreChiusura.Tag = .IndiceColonna
                            ColonnaLoginOperatoreChiusura.ValueType = "".GetType()
                            ColonnaLoginOperatoreChiusura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreChiusura.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreChiusura.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreChiusura.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreChiusura.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreChiusura.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreChiusura)

                        ' The contract description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                            ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneContratto.Tag = .IndiceColonna
                            ColonnaDescrizioneContratto.ValueType = "".GetType()
                            ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneContratto.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneContratto.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneContratto.Visible() = .SwMostraColonna
                            ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

                        ' The priority description uses the image-and-text column class. Its field
                        ' name is used exactly as declared, including the accented letter.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                            ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizionePriorità.Tag = .IndiceColonna
                            ColonnaDescrizionePriorità.ValueType = "".GetType()
                            ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                            ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizionePriorità.HeaderText = .IntestazioneColonna
                            ColonnaDescrizionePriorità.Name = UCase(.NomeColonna)
                            ColonnaDescrizionePriorità.Visible() = .SwMostraColonna
                            ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

                        ' The coverage description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                            ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneCopertura.Tag = .IndiceColonna
                            ColonnaDescrizioneCopertura.ValueType = "".GetType()
                            ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneCopertura.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneCopertura.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneCopertura.Visible() = .SwMostraColonna
                            ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

                        ' The three flag descriptions use the image-and-text column class, while
                        ' each flag's notes column that follows is a plain text-box column.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                            ColonnaDescrizioneFlag1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFlag1.Tag = .IndiceColonna
                            ColonnaDescrizioneFlag1.ValueType = "".GetType()
                            ColonnaDescrizioneFlag1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFlag1.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFlag1.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFlag1.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFlag1.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFlag1.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1)

                        ' The notes for the first flag are a plain text-box column, unlike the
                        ' flag description before it.
                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                            ColonnaNoteFlag1 = New DataGridViewTextBoxColumn
                            ColonnaNoteFlag1.Tag = .IndiceColonna
                            ColonnaNoteFlag1.ValueType = "".GetType()
                            ColonnaNoteFlag1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteFlag1.DefaultCellStyle.Format = ""
                            ColonnaNoteFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteFlag1.HeaderText = .IntestazioneColonna
                            ColonnaNoteFlag1.Name = UCase(.NomeColonna)
                            ColonnaNoteFlag1.Visible() = .SwMostraColonna
                            ColonnaNoteFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteFlag1.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1)

                        ' The second flag description follows the same layout as the first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                            ColonnaDescrizioneFlag2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFlag2.Tag = .IndiceColonna
                            ColonnaDescrizioneFlag2.ValueType = "".GetType()
                            ColonnaDescrizioneFlag2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFlag2.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFlag2.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFlag2.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFlag2.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFlag2.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2)

                        ' The notes for the second flag are a plain text-box column.
                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                            ColonnaNoteFlag2 = New DataGridViewTextBoxColumn
                            ColonnaNoteFlag2.Tag = .IndiceColonna
                            ColonnaNoteFlag2.ValueType = "".GetType()
                            ColonnaNoteFlag2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteFlag2.DefaultCellStyle.Format = ""
                            ColonnaNoteFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteFlag2.HeaderText = .IntestazioneColonna
                            ColonnaNoteFlag2.Name = UCase(.NomeColonna)
                            ColonnaNoteFlag2.Visible() = .SwMostraColonna
                            ColonnaNoteFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteFlag2.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2)

                        ' The third flag description follows the same layout as the first two.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                            ColonnaDescrizioneFlag3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFlag3.Tag = .IndiceColonna
                            ColonnaDescrizioneFlag3.ValueType = "".GetType()
                            ColonnaDescrizioneFlag3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFlag3.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFlag3.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFlag3.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFlag3.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFlag3.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3)

                        ' The notes for the third flag are a plain text-box column.
                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                            ColonnaNoteFlag3 = New DataGridViewTextBoxColumn
                            ColonnaNoteFlag3.Tag = .IndiceColonna
                            ColonnaNoteFlag3.ValueType = "".GetType()
                            ColonnaNoteFlag3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteFlag3.DefaultCellStyle.Format = ""
                            ColonnaNoteFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteFlag3.HeaderText = .IntestazioneColonna
                            ColonnaNoteFlag3.Name = UCase(.NomeColonna)
                            ColonnaNoteFlag3.Visible() = .SwMostraColonna
                            ColonnaNoteFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteFlag3.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3)

                        ' The two duration columns are typed TimeSpan and formatted with
                        ' ChiaviRegistro.FormatoIntervalloBreve. That pattern must be valid for
                        ' TimeSpan formatting, not date formatting, or the values cannot be shown.
                        Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                            ColonnaMinutiSospensioneTotali = New DataGridViewTextBoxColumn
                            ColonnaMinutiSospensioneTotali.Tag = .IndiceColonna
                            ' TimeSpan(0, 0, 0) is used only to obtain the type. The cells are
                            ' expected to hold TimeSpan values, so durations sort by length: 1:30
                            ' comes before 12:00.
                            ColonnaMinutiSospensioneTotali.ValueType = New TimeSpan(0, 0, 0).GetType()
                            ColonnaMinutiSospensioneTotali.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' The interval format comes from
                            ' ChiaviRegistro.FormatoIntervalloBreve, the same value used by the
                            ' work-duration column, so both durations always share one display
                            ' format.
                            ColonnaMinutiSospensioneTotali.DefaultCellStyle.Format = ChiaviRegistro.FormatoIntervalloBreve
                            ' Durations are right-aligned like the numeric columns, so intervals
                            ' of different lengths line up on their last digit.
                            ColonnaMinutiSospensioneTotali.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaMinutiSospensioneTotali.HeaderText = .IntestazioneColonna
                            ColonnaMinutiSospensioneTotali.Name = UCase(.NomeColonna)
                            ColonnaMinutiSospensioneTotali.Visible() = .SwMostraColonna
                            ColonnaMinutiSospensioneTotali.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaMinutiSospensioneTotali.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaMinutiSospensioneTotali)

                        ' The call type code is kept as String. A numeric-looking code therefore
                        ' sorts as text, so "10" comes before "9".
                        Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                            ColonnaCodiceTipoChiamata = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaCodiceTipoChiamata.Tag = .IndiceColonna
                            ColonnaCodiceTipoChiamata.ValueType = "".GetType()
                            ColonnaCodiceTipoChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaCodiceTipoChiamata.DefaultCellStyle.Format = ""
                            ColonnaCodiceTipoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaCodiceTipoChiamata.HeaderText = .IntestazioneColonna
                            ColonnaCodiceTipoChiamata.Name = UCase(.NomeColonna)
                            ColonnaCodiceTipoChiamata.Visible() = .SwMostraColonna
                            ColonnaCodiceTipoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaCodiceTipoChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaCodiceTipoChiamata)

                        ' The call type description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA
                            ColonnaDescrizioneTipoChiamata = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoChiamata.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoChiamata.ValueType = "".GetType()
                            ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoChiamata.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoChiamata.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoChiamata.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoChiamata)

                        ' The current-assignment date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                            ColonnaDataAssegnazioneCorrente = New DataGridViewTextBoxColumn
                            ColonnaDataAssegnazioneCorrente.Tag = .IndiceColonna
                            ColonnaDataAssegnazioneCorrente.ValueType = New Date().GetType()
                            ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataAssegnazioneCorrente.HeaderText = .IntestazioneColonna
                            ColonnaDataAssegnazioneCorrente.Name = UCase(.NomeColonna)
                            ColonnaDataAssegnazioneCorrente.Visible() = .SwMostraColonna
                            ColonnaDataAssegnazioneCorrente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataAssegnazioneCorrente.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataAssegnazioneCorrente)

                        ' The object type is a plain text-box column, while the object description
                        ' that follows uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO
                            ColonnaTipoOggetto = New DataGridViewTextBoxColumn
                            ColonnaTipoOggetto.Tag = .IndiceColonna
                            ColonnaTipoOggetto.ValueType = "".GetType()
                            ColonnaTipoOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaTipoOggetto.DefaultCellStyle.Format = ""
                            ColonnaTipoOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaTipoOggetto.HeaderText = .IntestazioneColonna
                            ColonnaTipoOggetto.Name = UCase(.NomeColonna)
                            ColonnaTipoOggetto.Visible() = .SwMostraColonna
                            ColonnaTipoOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaTipoOggetto.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaTipoOggetto)

                        ' The object description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                            ColonnaDescrizioneOggetto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneOggetto.Tag = .IndiceColonna
                            ColonnaDescrizioneOggetto.ValueType = "".GetType()
                            ColonnaDescrizioneOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneOggetto.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneOggetto.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneOggetto.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneOggetto.Visible() = .SwMostraColonna
                            ColonnaDescrizioneOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneOggetto.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto)

                        ' The contact workstation description uses the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                            ColonnaDescrizionePostazioneContatto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizionePostazioneContatto.Tag = .IndiceColonna
                            ColonnaDescrizionePostazioneContatto.ValueType = "".GetType()
                            ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Format = ""
                            ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizionePostazioneContatto.HeaderText = .IntestazioneColonna
                            ColonnaDescrizionePostazioneContatto.Name = UCase(.NomeColonna)
                            ColonnaDescrizionePostazioneContatto.Visible() = .SwMostraColonna
                            ColonnaDescrizionePostazioneContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizionePostazioneContatto.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneContatto)

                        ' All five alternative-contact columns are plain text-box columns holding
                        ' String values, with no format pattern.
                        Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                            ColonnaNomeContattoAlternativo = New DataGridViewTextBoxColumn
                            ColonnaNomeContattoAlternativo.Tag = .IndiceColonna
                            ColonnaNomeContattoAlternativo.ValueType = "".GetType()
                            ColonnaNomeContattoAlternativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNomeContattoAlternativo.DefaultCellStyle.Format = ""
                            ColonnaNomeContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNomeContattoAlternativo.HeaderText = .IntestazioneColonna
                            ColonnaNomeContattoAlternativo.Name = UCase(.NomeColonna)
                            ColonnaNomeContattoAlternativo.Visible() = .SwMostraColonna
                            ColonnaNomeContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNomeContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNomeContattoAlternativo)

                        ' The phone number is kept as String, so leading zeros and separators are
                        ' preserved. It also sorts as text.
                        Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                            ColonnaTelefonoContattoAlternativo = New DataGridViewTextBoxColumn
                            ColonnaTelefonoContattoAlternativo.Tag = .IndiceColonna
                            ColonnaTelefonoContattoAlternativo.ValueType = "".GetType()
                            ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Format = ""
                            ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaTelefonoContattoAlternativo.HeaderText = .IntestazioneColonna
                            ColonnaTelefonoContattoAlternativo.Name = UCase(.NomeColonna)
                            ColonnaTelefonoContattoAlternativo.Visible() = .SwMostraColonna
                            ColonnaTelefonoContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaTelefonoContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaTelefonoContattoAlternativo)

                        ' The e-mail column is kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                            ColonnaEMailContattoAlternativo = New DataGridViewTextBoxColumn
                            ColonnaEMailContattoAlternativo.Tag = .IndiceColonna
                            ColonnaEMailContattoAlternativo.ValueType = "".GetType()
                            ColonnaEMailContattoAlternativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaEMailContattoAlternativo.DefaultCellStyle.Format = ""
                            ColonnaEMailContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaEMailContattoAlternativo.HeaderText = .IntestazioneColonna
                            ColonnaEMailContattoAlternativo.Name = UCase(.NomeColonna)
                            ColonnaEMailContattoAlternativo.Visible() = .SwMostraColonna
                            ColonnaEMailContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaEMailContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaEMailContattoAlternativo)

                        ' The address column is kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                            ColonnaIndirizzoContattoAlternativo = New DataGridViewTextBoxColumn
                            ColonnaIndirizzoContattoAlternativo.Tag = .IndiceColonna
                            ColonnaIndirizzoContattoAlternativo.ValueType = "".GetType()
                            ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Format = ""
                            ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaIndirizzoContattoAlternativo.HeaderText = .IntestazioneColonna
                            ColonnaIndirizzoContattoAlternativo.Name = UCase(.NomeColonna)
                            ColonnaIndirizzoContattoAlternativo.Visible() = .SwMostraColonna
                            ColonnaIndirizzoContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaIndirizzoContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaIndirizzoContattoAlternativo)

                        ' The alternative-contact notes are kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                            ColonnaNoteContattoAlternativo = New DataGridViewTextBoxColumn
                            ColonnaNoteContattoAlternativo.Tag = .IndiceColonna
                            ColonnaNoteContattoAlternativo.ValueType = "".GetType()
                            ColonnaNoteContattoAlternativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteContattoAlternativo.DefaultCellStyle.Format = ""
                            ColonnaNoteContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteContattoAlternativo.HeaderText = .IntestazioneColonna
                            ColonnaNoteContattoAlternativo.Name = UCase(.NomeColonna)
                            ColonnaNoteContattoAlternativo.Visible() = .SwMostraColonna
                            ColonnaNoteContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteContattoAlternativo)

                        ' The three problem-type descriptions use the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1
                            ColonnaDescrizioneTipoProblema1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoProblema1.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoProblema1.ValueType = "".GetType()
                            ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoProblema1.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoProblema1.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoProblema1.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoProblema1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoProblema1.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema1)

                        ' The second problem-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2
                            ColonnaDescrizioneTipoProblema2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoProblema2.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoProblema2.ValueType = "".GetType()
                            ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoProblema2.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoProblema2.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoProblema2.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoProblema2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoProblema2.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema2)

                        ' The third problem-type description follows the same layout as the first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                            ColonnaDescrizioneTipoProblema3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoProblema3.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoProblema3.ValueType = "".GetType()
                            ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoProblema3.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoProblema3.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoProblema3.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoProblema3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoProblema3.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema3)

                        ' The problem title and problem notes are plain text-box columns.
                        Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                            ColonnaTitoloProblema = New DataGridViewTextBoxColumn
                            ColonnaTitoloProblema.Tag = .IndiceColonna
                            ColonnaTitoloProblema.ValueType = "".GetType()
                            ColonnaTitoloProblema.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaTitoloProblema.DefaultCellStyle.Format = ""
                            ColonnaTitoloProblema.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaTitoloProblema.HeaderText = .IntestazioneColonna
                            ColonnaTitoloProblema.Name = UCase(.NomeColonna)
                            ColonnaTitoloProblema.Visible() = .SwMostraColonna
                            ColonnaTitoloProblema.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaTitoloProblema.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaTitoloProblema)

                        ' The problem notes are kept as String with no format pattern.
                        Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                            ColonnaNoteProblema = New DataGridViewTextBoxColumn
                            ColonnaNoteProblema.Tag = .IndiceColonna
                            ColonnaNoteProblema.ValueType = "".GetType()
                            ColonnaNoteProblema.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteProblema.DefaultCellStyle.Format = ""
                            ColonnaNoteProblema.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteProblema.HeaderText = .IntestazioneColonna
                            ColonnaNoteProblema.Name = UCase(.NomeColonna)
                            ColonnaNoteProblema.Visible() = .SwMostraColonna
                            ColonnaNoteProblema.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteProblema.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteProblema)

                        ' The two support-group-type descriptions use the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1
                            ColonnaDescrizioneTipoGruppoSupporto1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoGruppoSupporto1.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoGruppoSupporto1.ValueType = "".GetType()
                            ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoGruppoSupporto1.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoGruppoSupporto1.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoGruppoSupporto1.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoGruppoSupporto1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoGruppoSupporto1.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1)

                        ' The second support-group-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                            ColonnaDescrizioneTipoGruppoSupporto2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoGruppoSupporto2.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoGruppoSupporto2.ValueType = "".GetType()
                            ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoGruppoSupporto2.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoGruppoSupporto2.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoGruppoSupporto2.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoGruppoSupporto2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoGruppoSupporto2.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2)

                        ' The cancellation date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO
                            ColonnaDataAnnullamento = New DataGridViewTextBoxColumn
                            ColonnaDataAnnullamento.Tag = .IndiceColonna
                            ColonnaDataAnnullamento.ValueType = New Date().GetType()
                            ColonnaDataAnnullamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataAnnullamento.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataAnnullamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataAnnullamento.HeaderText = .IntestazioneColonna
                            ColonnaDataAnnullamento.Name = UCase(.NomeColonna)
                            ColonnaDataAnnullamento.Visible() = .SwMostraColonna
                            ColonnaDataAnnullamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataAnnullamento.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataAnnullamento)

                        ' The cancelling operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                            ColonnaLoginOperatoreAnnullamento = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreAnnullamento.Tag = .IndiceColonna
                            ColonnaLoginOperatoreAnnullamento.ValueType = "".GetType()
                            ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreAnnullamento.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreAnnullamento.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreAnnullamento.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreAnnullamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreAnnullamento.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAnnullamento)

                        ' The first-processing date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                            ColonnaDataPrimaLavorazione = New DataGridViewTextBoxColumn
                            ColonnaDataPrimaLavorazione.Tag = .IndiceColonna
                            ColonnaDataPrimaLavorazione.ValueType = New Date().GetType()
                            ColonnaDataPrimaLavorazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataPrimaLavorazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataPrimaLavorazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataPrimaLavorazione.HeaderText = .IntestazioneColonna
                            ColonnaDataPrimaLavorazione.Name = UCase(.NomeColonna)
                            ColonnaDataPrimaLavorazione.Visible() = .SwMostraColonna
                            ColonnaDataPrimaLavorazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataPrimaLavorazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataPrimaLavorazione)

                        ' The current-processing date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                            ColonnaDataLavorazioneCorrente = New DataGridViewTextBoxColumn
                            ColonnaDataLavorazioneCorrente.Tag = .IndiceColonna
                            ColonnaDataLavorazioneCorrente.ValueType = New Date().GetType()
                            ColonnaDataLavorazioneCorrente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataLavorazioneCorrente.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataLavorazioneCorrente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataLavorazioneCorrente.HeaderText = .IntestazioneColonna
                            ColonnaDataLavorazioneCorrente.Name = UCase(.NomeColonna)
                            ColonnaDataLavorazioneCorrente.Visible() = .SwMostraColonna
                            ColonnaDataLavorazioneCorrente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataLavorazioneCorrente.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataLavorazioneCorrente)

                        ' Same setup as the suspension duration column: TimeSpan type,
                        ' ChiaviRegistro.FormatoIntervalloBreve format, right alignment. Both
                        ' columns change together if that shared format changes.
                        Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                            ColonnaMinutiLavorazioneTotale = New DataGridViewTextBoxColumn
                            ColonnaMinutiLavorazioneTotale.Tag = .IndiceColonna
                            ' Only the TimeSpan type is taken from this expression. It keeps
                            ' sorting by duration rather than by the formatted text.
                            ColonnaMinutiLavorazioneTotale.ValueType = New TimeSpan(0, 0, 0).GetType()
                            ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Format = ChiaviRegistro.FormatoIntervalloBreve
                            ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaMinutiLavorazioneTotale.HeaderText = .IntestazioneColonna
                            ColonnaMinutiLavorazioneTotale.Name = UCase(.NomeColonna)
                            ColonnaMinutiLavorazioneTotale.Visible() = .SwMostraColonna
                            ColonnaMinutiLavorazioneTotale.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaMinutiLavorazioneTotale.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaMinutiLavorazioneTotale)

                        ' The three solution-type descriptions use the image-and-text column
                        ' class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1
                            ColonnaDescrizioneTipoSoluzione1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoSoluzione1.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoSoluzione1.ValueType = "".GetType()
                            ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoSoluzione1.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoSoluzione1.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoSoluzione1.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoSoluzione1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoSoluzione1.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione1)

                        ' The second solution-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2
                            ColonnaDescrizioneTipoSoluzione2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoSoluzione2.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoSoluzione2.ValueType = "".GetType()
                            ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoSoluzione2.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoSoluzione2.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoSoluzione2.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoSoluzione2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoSoluzione2.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione2)

                        ' The third solution-type description follows the same layout as the
                        ' first.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                            ColonnaDescrizioneTipoSoluzione3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneTipoSoluzione3.Tag = .IndiceColonna
                            ColonnaDescrizioneTipoSoluzione3.ValueType = "".GetType()
                            ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneTipoSoluzione3.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneTipoSoluzione3.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneTipoSoluzione3.Visible() = .SwMostraColonna
                            ColonnaDescrizioneTipoSoluzione3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneTipoSoluzione3.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione3)

                        ' The solution notes are a plain text-box column holding String values.
                        Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                            ColonnaNoteSoluzione = New DataGridViewTextBoxColumn
                            ColonnaNoteSoluzione.Tag = .IndiceColonna
                            ColonnaNoteSoluzione.ValueType = "".GetType()
                            ColonnaNoteSoluzione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNoteSoluzione.DefaultCellStyle.Format = ""
                            ColonnaNoteSoluzione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNoteSoluzione.HeaderText = .IntestazioneColonna
                            ColonnaNoteSoluzione.Name = UCase(.NomeColonna)
                            ColonnaNoteSoluzione.Visible() = .SwMostraColonna
                            ColonnaNoteSoluzione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNoteSoluzione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNoteSoluzione)

                        ' The evaluation date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE
                            ColonnaDataValutazione = New DataGridViewTextBoxColumn
                            ColonnaDataValutazione.Tag = .IndiceColonna
                            ColonnaDataValutazione.ValueType = New Date().GetType()
                            ColonnaDataValutazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataValutazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataValutazione.HeaderText = .IntestazioneColonna
                            ColonnaDataValutazione.Name = UCase(.NomeColonna)
                            ColonnaDataValutazione.Visible() = .SwMostraColonna
                            ColonnaDataValutazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataValutazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataValutazione)

                        ' The evaluating operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                            ColonnaLoginOperatoreValutazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreValutazione.Tag = .IndiceColonna
                            ColonnaLoginOperatoreValutazione.ValueType = "".GetType()
                            ColonnaLoginOperatoreValutazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreValutazione.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreValutazione.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreValutazione.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreValutazione.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreValutazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreValutazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreValutazione)

                        ' The rating is typed Byte, which holds 0 to 255. A value outside that
                        ' range cannot be stored as this type.
                        Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                            ColonnaValutazione = New DataGridViewTextBoxColumn
                            ColonnaValutazione.Tag = .IndiceColonna
                            ' The Byte type makes ratings sort numerically.
                            ColonnaValutazione.ValueType = getType(Byte)
                            ColonnaValutazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaValutazione.DefaultCellStyle.Format = ""
                            ' Right-aligned like the other numeric columns.
                            ColonnaValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaValutazione.HeaderText = .IntestazioneColonna
                            ColonnaValutazione.Name = UCase(.NomeColonna)
                            ColonnaValutazione.Visible() = .SwMostraColonna
                            ColonnaValutazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaValutazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaValutazione)

                        ' The support supplier description uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                            ColonnaDescrizioneFornitoreSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaDescrizioneFornitoreSupporto.Tag = .IndiceColonna
                            ColonnaDescrizioneFornitoreSupporto.ValueType = "".GetType()
                            ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneFornitoreSupporto.HeaderText = .IntestazioneColonna
                            ColonnaDescrizioneFornitoreSupporto.Name = UCase(.NomeColonna)
                            ColonnaDescrizioneFornitoreSupporto.Visible() = .SwMostraColonna
                            ColonnaDescrizioneFornitoreSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneFornitoreSupporto.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto)

                        ' The external call code is kept as String, so it sorts as text even when
                        ' it contains only digits.
                        Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                            ColonnaCodiceChiamataEsterna = New DataGridViewTextBoxColumn
                            ColonnaCodiceChiamataEsterna.Tag = .IndiceColonna
                            ColonnaCodiceChiamataEsterna.ValueType = "".GetType()
                            ColonnaCodiceChiamataEsterna.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaCodiceChiamataEsterna.DefaultCellStyle.Format = ""
                            ColonnaCodiceChiamataEsterna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaCodiceChiamataEsterna.HeaderText = .IntestazioneColonna
                            ColonnaCodiceChiamataEsterna.Name = UCase(.NomeColonna)
                            ColonnaCodiceChiamataEsterna.Visible() = .SwMostraColonna
                            ColonnaCodiceChiamataEsterna.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaCodiceChiamataEsterna.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaCodiceChiamataEsterna)

                        ' The activity deadline follows the shared date column pattern. Its field
                        ' name is used exactly as declared, including the accented letter.
                        Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                            ColonnaDataScadenzaAttività = New DataGridViewTextBoxColumn
                            ColonnaDataScadenzaAttività.Tag = .IndiceColonna
                            ColonnaDataScadenzaAttività.ValueType = New Date().GetType()
                            ColonnaDataScadenzaAttività.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataScadenzaAttività.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataScadenzaAttività.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataScadenzaAttività.HeaderText = .IntestazioneColonna
                            ColonnaDataScadenzaAttività.Name = UCase(.NomeColonna)
                            ColonnaDataScadenzaAttività.Visible() = .SwMostraColonna
                            ColonnaDataScadenzaAttività.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataScadenzaAttività.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaAttività)

                        ' The completion percentage is typed Byte. Byte holds 0 to 255, so every
                        ' percentage from 0 to 100 fits.
                        Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                            ColonnaPercentualeCompletamento = New DataGridViewTextBoxColumn
                            ColonnaPercentualeCompletamento.Tag = .IndiceColonna
                            ' The Byte type makes percentages sort by value: 9 comes before 50,
                            ' which comes before 100.
                            ColonnaPercentualeCompletamento.ValueType = getType(Byte)
                            ColonnaPercentualeCompletamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaPercentualeCompletamento.DefaultCellStyle.Format = ""
                            ' Right alignment keeps percentages of one, two and three digits lined
                            ' up.
                            ColonnaPercentualeCompletamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ColonnaPercentualeCompletamento.HeaderText = .IntestazioneColonna
                            ColonnaPercentualeCompletamento.Name = UCase(.NomeColonna)
                            ColonnaPercentualeCompletamento.Visible() = .SwMostraColonna
                            ColonnaPercentualeCompletamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaPercentualeCompletamento.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaPercentualeCompletamento)

                        ' The modification date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_MODIFICA
                            ColonnaDataModifica = New DataGridViewTextBoxColumn
                            ColonnaDataModifica.Tag = .IndiceColonna
                            ColonnaDataModifica.ValueType = New Date().GetType()
                            ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataModifica.HeaderText = .IntestazioneColonna
                            ColonnaDataModifica.Name = UCase(.NomeColonna)
                            ColonnaDataModifica.Visible() = .SwMostraColonna
                            ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataModifica)

                        ' The modifying operator's login uses the image-and-text column class.
                        Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                            ColonnaLoginOperatoreModifica = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                            ColonnaLoginOperatoreModifica.Tag = .IndiceColonna
                            ColonnaLoginOperatoreModifica.ValueType = "".GetType()
                            ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreModifica.HeaderText = .IntestazioneColonna
                            ColonnaLoginOperatoreModifica.Name = UCase(.NomeColonna)
                            ColonnaLoginOperatoreModifica.Visible() = .SwMostraColonna
                            ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)

                        ' The three limit dates follow the shared date column pattern: Date type,
                        ' ChiaviRegistro.FormatoDataOraBreve, left alignment.
                        Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                            ColonnaDataResponseLimite = New DataGridViewTextBoxColumn
                            ColonnaDataResponseLimite.Tag = .IndiceColonna
                            ColonnaDataResponseLimite.ValueType = New Date().GetType()
                            ColonnaDataResponseLimite.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataResponseLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataResponseLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataResponseLimite.HeaderText = .IntestazioneColonna
                            ColonnaDataResponseLimite.Name = UCase(.NomeColonna)
                            ColonnaDataResponseLimite.Visible() = .SwMostraColonna
                            ColonnaDataResponseLimite.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataResponseLimite.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataResponseLimite)

                        ' The start-processing limit date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                            ColonnaDataStartProcessingLimite = New DataGridViewTextBoxColumn
                            ColonnaDataStartProcessingLimite.Tag = .IndiceColonna
                            ColonnaDataStartProcessingLimite.ValueType = New Date().GetType()
                            ColonnaDataStartProcessingLimite.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataStartProcessingLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataStartProcessingLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataStartProcessingLimite.HeaderText = .IntestazioneColonna
                            ColonnaDataStartProcessingLimite.Name = UCase(.NomeColonna)
                            ColonnaDataStartProcessingLimite.Visible() = .SwMostraColonna
                            ColonnaDataStartProcessingLimite.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataStartProcessingLimite.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataStartProcessingLimite)

                        ' The fix limit date follows the shared date column pattern.
                        Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                            ColonnaDataFixLimite = New DataGridViewTextBoxColumn
                            ColonnaDataFixLimite.Tag = .IndiceColonna
                            ColonnaDataFixLimite.ValueType = New Date().GetType()
                            ColonnaDataFixLimite.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataFixLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                            ColonnaDataFixLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataFixLimite.HeaderText = .IntestazioneColonna
                            ColonnaDataFixLimite.Name = UCase(.NomeColonna)
                            ColonnaDataFixLimite.Visible() = .SwMostraColonna
                            ColonnaDataFixLimite.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataFixLimite.SortMode = DataGridViewColumnSortMode.Automatic

                            ' This is the last Case. A configured index that does not match any
                            ' Case above leaves that position without a column.
                            GrigliaDatiVB.Columns.Add(ColonnaDataFixLimite)

                    End Select
                End With
            End If
        Next I

    End Sub

End Class

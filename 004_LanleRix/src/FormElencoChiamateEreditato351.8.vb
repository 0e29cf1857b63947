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
        For NumColonna As Integer = TabellaChiamateChiuse.PRIMA_COLONNA To TabellaChiamateChiuse.ULTIMA_COLONNA
            ' A position with no column configured is skipped, which is what allows the order
            ' table to contain holes. ColonnaPerOrdine(NumColonna) is read again on every property
            ' line of the branch, so it must return the same entry throughout one iteration.
            If (TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna) Is Nothing) = False Then
                ' Only the indexes listed in this Select produce a column. There is no Case Else,
                ' so an IndiceColonna with no matching branch is silently dropped and the grid has
                ' one column fewer than the configuration has entries. If the same IndiceColonna
                ' is configured at two positions, two grid columns are added, and the form field
                ' for that index keeps only the one built last.
                Select Case TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                        '-----------------------------------------------
                        ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The Tag carries the logical column index, which stays the same whatever
                        ' position, header text or name the configuration gives the column. It is
                        ' therefore the stable key for mapping a grid column back to its meaning.
                        ' Every branch below sets it the same way, and a new branch must do so
                        ' too.
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Declares the cell type as String; the new String instance serves only to
                        ' obtain the type. Because a string is not IFormattable, the format set on
                        ' the next lines does not change how it is shown.
                        ColonnaDescrizioneOrganizzazione.ValueType = New String("").GetType
                        ' FontStyle.Regular is zero, so ORing it leaves the grid's own style
                        ' unchanged. The column uses exactly the grid font, held in a separate
                        ' Font instance. To emphasise a column, OR in another flag, as the year
                        ' and call-number columns do with Bold.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No format string is set, so the value is shown through its default
                        ' conversion to text.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ' Text columns are aligned left. The numeric and duration columns further
                        ' down are aligned right so their digits line up.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The caption comes from the configuration, so what the user reads can
                        ' change without touching this code. The Tag, not the header, identifies
                        ' the column.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ' Name is the upper-case form of NomeColonna. Any case-sensitive
                        ' comparison against it must upper-case the configured name first; a
                        ' configured "DataApertura" is stored here as "DATAAPERTURA". NomeColonna
                        ' must not be Nothing, or ToUpper throws a NullReferenceException for that
                        ' position and the rest of the loop is never reached.
                        ColonnaDescrizioneOrganizzazione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ' Hidden columns are still created and added; SwMostraColonna only
                        ' controls whether the column is shown. The grid therefore keeps the same
                        ' set of columns whether or not they are visible. Values can be written
                        ' into a hidden column, and setting Visible later is enough to reveal it.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ' NotSet means the column follows the grid's AutoSizeColumnsMode instead
                        ' of setting its own sizing. Every column here does the same, so sizing is
                        ' decided in one place on the grid.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets the user sort by clicking the header, and the sort
                        ' compares the values stored in the cells. Filling cells with values of
                        ' the declared ValueType is what gives numeric or chronological order
                        ' instead of alphabetical order. Windows Forms rejects a column with
                        ' Automatic sorting while the grid's SelectionMode is FullColumnSelect or
                        ' ColumnHeaderSelect, so this grid cannot use those selection modes.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Add appends at the end of the collection, so each column lands after
                        ' those built at earlier positions.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
                    ' The reference year is bold and right-aligned, the same as the call number
                    ' that follows.
                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                        '-----------------------------------------------
                        ColonnaAnnoRiferimento = New DataGridViewTextBoxColumn
                        ColonnaAnnoRiferimento.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' New Int16() is used only to obtain the type. Its range, -32768 to 32767,
                        ' covers any year, but a value such as 40000 cannot be parsed into this
                        ' column.
                        ColonnaAnnoRiferimento.ValueType = New Int16().GetType
                        ' Bold is ORed onto the grid's current style, so if the grid font is
                        ' already italic, this column shows bold italic.
                        ColonnaAnnoRiferimento.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        ColonnaAnnoRiferimento.DefaultCellStyle.Format = ""
                        ' Right alignment keeps years of equal length in line with the numeric
                        ' columns.
                        ColonnaAnnoRiferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaAnnoRiferimento.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaAnnoRiferimento.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaAnnoRiferimento.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaAnnoRiferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAnnoRiferimento.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaAnnoRiferimento)
                    ' The call number is an integer column, bold and right-aligned like the
                    ' reference year.
                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaNumeroChiamata = New DataGridViewTextBoxColumn
                        ColonnaNumeroChiamata.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Int32 goes up to 2,147,483,647. As Int32 values, the cells sort
                        ' numerically, so call 9 comes before call 10, an order that text
                        ' comparison would reverse.
                        ColonnaNumeroChiamata.ValueType = New Int32().GetType
                        ' This is the same Bold combination as the year column, so both are
                        ' rendered with one weight.
                        ColonnaNumeroChiamata.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        ColonnaNumeroChiamata.DefaultCellStyle.Format = ""
                        ColonnaNumeroChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroChiamata.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNumeroChiamata.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNumeroChiamata.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNumeroChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNumeroChiamata)
                    ' The opening date is a Date column, left-aligned like every other timestamp
                    ' in this grid.
                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                        '-----------------------------------------------
                        ColonnaDataApertura = New DataGridViewTextBoxColumn
                        ColonnaDataApertura.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The Format string is applied only when the cell actually holds a Date,
                        ' which is an IFormattable value. If the cells are filled with already
                        ' formatted strings instead, both this format and chronological sorting
                        ' are lost. Under text comparison, 10/01 would sort before 9/01.
                        ColonnaDataApertura.ValueType = New Date().GetType
                        ColonnaDataApertura.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The format is read from ChiaviRegistro at the moment the column is
                        ' built. A later change to that setting reaches the grid only on the next
                        ' rebuild. Every date column in this method uses this same short date-time
                        ' format.
                        ColonnaDataApertura.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataApertura.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataApertura.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataApertura.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataApertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataApertura)
                    ' The opening operator login uses the image-and-text column type, as the other
                    ' operator logins and most descriptions do.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                        '-----------------------------------------------
                        ColonnaLoginOperatoreApertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaLoginOperatoreApertura.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreApertura.ValueType = New String("").GetType
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreApertura.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreApertura.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreApertura.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreApertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreApertura)
                    ' The next deadline is a Date column with the shared short date-time format.
                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                        '-----------------------------------------------

                        ColonnaDataProssimaScadenza = New DataGridViewTextBoxColumn
                        ColonnaDataProssimaScadenza.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Holding Date values here is what lets the column sort by deadline
                        ' instead of by the text of the date.
                        ColonnaDataProssimaScadenza.ValueType = New Date().GetType
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataProssimaScadenza.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataProssimaScadenza.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataProssimaScadenza.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataProssimaScadenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataProssimaScadenza.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataProssimaScadenza)
                    ' The call state is a plain text column, unlike the image-and-text columns
                    ' used for most descriptions.
                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaStatoChiamata = New DataGridViewTextBoxColumn
                        ColonnaStatoChiamata.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaStatoChiamata.ValueType = New String("").GetType
                        ColonnaStatoChiamata.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaStatoChiamata.DefaultCellStyle.Format = ""
                        ColonnaStatoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaStatoChiamata.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaStatoChiamata.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaStatoChiamata.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaStatoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaStatoChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaStatoChiamata)

                    ' The support group description uses the image-and-text column type and holds
                    ' a String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
                        '-----------------------------------------------
                        ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = New String("").GetType
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                        '-----------------------------------------------
                        ColonnaDataPrimaAssegnazione = New DataGridViewTextBoxColumn
                        ' The first assignment date is a Date column. Like the other timestamps,
                        ' its format only applies to Date cell values.
                        ColonnaDataPrimaAssegnazione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataPrimaAssegnazione.ValueType = New Date().GetType
                        ColonnaDataPrimaAssegnazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataPrimaAssegnazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataPrimaAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataPrimaAssegnazione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataPrimaAssegnazione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataPrimaAssegnazione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataPrimaAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataPrimaAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataPrimaAssegnazione)

                    ' The login of the operator who made the assignment uses the image-and-text
                    ' column type.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE

                        '-----------------------------------------------
                        ColonnaLoginOperatoreAssegnazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaLoginOperatoreAssegnazione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnazione.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnazione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreAssegnazione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreAssegnazione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnazione)

                    ' The login of the assigned operator is kept separate from the login of the
                    ' operator who made the assignment; both columns hold strings.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                        '-----------------------------------------------
                        ColonnaLoginOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaLoginOperatoreAssegnato.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnato.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnato.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreAssegnato.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreAssegnato.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnato)
                    ' The assigned operator description sits next to the login column and holds a
                    ' String in an image-and-text column.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                        '-----------------------------------------------
                        ColonnaDescrizioneOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneOperatoreAssegnato.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneOperatoreAssegnato.ValueType = New String("").GetType
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOperatoreAssegnato.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneOperatoreAssegnato.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneOperatoreAssegnato.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperatoreAssegnato)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaDataSospensione = New DataGridViewTextBoxColumn
                        ' The suspension date is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataSospensione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataSospensione.ValueType = New Date().GetType
                        ColonnaDataSospensione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataSospensione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataSospensione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataSospensione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataSospensione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataSospensione)
                    ' The suspension operator login uses the image-and-text column type and holds
                    ' a String.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaLoginOperatoreSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaLoginOperatoreSospensione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreSospensione.ValueType = New String("").GetType
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreSospensione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreSospensione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreSospensione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreSospensione)
                    ' The suspension description uses the image-and-text column type.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaDescrizioneSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneSospensione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneSospensione.ValueType = New String("").GetType
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSospensione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneSospensione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneSospensione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSospensione)

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                        '-----------------------------------------------
                        ColonnaDataChiusura = New DataGridViewTextBoxColumn
                        ' The closing date is a Date column; sorting on it orders closed calls
                        ' chronologically only if the cells hold Date values.
                        ColonnaDataChiusura.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataChiusura.ValueType = New Date().GetType
                        ColonnaDataChiusura.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataChiusura.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataChiusura.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataChiusura.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataChiusura.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataChiusura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataChiusura)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                        '-----------------------------------------------

                        ColonnaLoginOperatoreChiusura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The closing operator login uses the image-and-text column type.
                        ColonnaLoginOperatoreChiusura.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreChiusura.ValueType = New String("").GetType
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreChiusura.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreChiusura.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreChiusura.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreChiusura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreChiusura)
                    ' The contract description uses the image-and-text column type and holds a
                    ' String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                        '-----------------------------------------------
                        ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneContratto.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneContratto.ValueType = New String("").GetType
                        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneContratto.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneContratto.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                        '-----------------------------------------------
                        ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The priority description holds text. Sorting on it is alphabetical by
                        ' description, not by any priority ranking.
                        ColonnaDescrizionePriorità.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizionePriorità.ValueType = New String("").GetType
                        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizionePriorità.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizionePriorità.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                        '-----------------------------------------------
                        ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The coverage description uses the image-and-text column type and holds a
                        ' String.
                        ColonnaDescrizioneCopertura.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneCopertura.ValueType = New String("").GetType
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneCopertura.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneCopertura.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                        '-----------------------------------------------

                        ColonnaDescrizioneFlag1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The first flag description uses the image-and-text column type. The
                        ' matching notes column below is plain text.
                        ColonnaDescrizioneFlag1.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneFlag1.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag1.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFlag1.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1)
                    '-----------------------------------------------

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                        '-----------------------------------------------
                        ColonnaNoteFlag1 = New DataGridViewTextBoxColumn
                        ' The first flag notes are free text in a plain text box column.
                        ColonnaNoteFlag1.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaNoteFlag1.ValueType = New String("").GetType
                        ColonnaNoteFlag1.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag1.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNoteFlag1.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteFlag1.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1)
                    ' The second flag description follows the same pattern as the first:
                    ' image-and-text column, String values.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                        '-----------------------------------------------
                        ColonnaDescrizioneFlag2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag2.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneFlag2.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag2.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFlag2.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2)


                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                        '-----------------------------------------------
                        ColonnaNoteFlag2 = New DataGridViewTextBoxColumn
                        ' The second flag notes are free text in a plain text box column.
                        ColonnaNoteFlag2.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaNoteFlag2.ValueType = New String("").GetType
                        ColonnaNoteFlag2.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag2.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNoteFlag2.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteFlag2.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2)
                    ' The third flag description is an image-and-text column holding a String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                        '-----------------------------------------------
                        ColonnaDescrizioneFlag3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag3.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneFlag3.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag3.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFlag3.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                        '-----------------------------------------------
                        ColonnaNoteFlag3 = New DataGridViewTextBoxColumn
                        ' The third flag notes are free text in a plain text box column.
                        ColonnaNoteFlag3.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaNoteFlag3.ValueType = New String("").GetType
                        ColonnaNoteFlag3.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag3.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNoteFlag3.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteFlag3.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3)
                    ' The total suspension time is a duration column, right-aligned like the
                    ' numeric columns.
                    Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                        '-----------------------------------------------
                        ColonnaMinutiSospensioneTotali = New DataGridViewTextBoxColumn
                        ColonnaMinutiSospensioneTotali.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' A zero-length TimeSpan is built only to obtain its type. The cells must
                        ' hold TimeSpan values, not numbers of minutes, for the interval format
                        ' and for sorting by length to apply.
                        ColonnaMinutiSospensioneTotali.ValueType = New System.TimeSpan(0, 0, 0).GetType
                        ColonnaMinutiSospensioneTotali.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The interval format is read from ChiaviRegistro. TimeSpan custom formats
                        ' show each component on its own. With a format such as hh\:mm, a duration
                        ' of 1 day, 2 hours and 5 minutes (26 h 5 min) is shown as 02:05, because
                        ' hh is the hour within the day. A format that must show totals over 24
                        ' hours needs a day component.
                        ColonnaMinutiSospensioneTotali.DefaultCellStyle.Format = ChiaviRegistro.FormatoIntervalloBreve
                        ' Right alignment keeps durations lined up by their last digit.
                        ColonnaMinutiSospensioneTotali.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaMinutiSospensioneTotali.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaMinutiSospensioneTotali.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaMinutiSospensioneTotali.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaMinutiSospensioneTotali.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMinutiSospensioneTotali.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaMinutiSospensioneTotali)

                    ' The call type code is held as a String even if it looks numeric, so sorting
                    ' on it is by text.
                    Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaCodiceTipoChiamata = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaCodiceTipoChiamata.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaCodiceTipoChiamata.ValueType = New String("").GetType
                        ColonnaCodiceTipoChiamata.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaCodiceTipoChiamata.DefaultCellStyle.Format = ""
                        ColonnaCodiceTipoChiamata.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaCodiceTipoChiamata.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaCodiceTipoChiamata.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaCodiceTipoChiamata.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaCodiceTipoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaCodiceTipoChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaCodiceTipoChiamata)
                    ' The call type description uses the image-and-text column type and holds a
                    ' String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoChiamata = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneTipoChiamata.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoChiamata.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoChiamata.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoChiamata.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoChiamata.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoChiamata)
                    ' The current assignment date is a Date column with the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                        '-----------------------------------------------
                        ColonnaDataAssegnazioneCorrente = New DataGridViewTextBoxColumn
                        ColonnaDataAssegnazioneCorrente.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataAssegnazioneCorrente.ValueType = New Date().GetType
                        ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataAssegnazioneCorrente.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataAssegnazioneCorrente.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataAssegnazioneCorrente.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataAssegnazioneCorrente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataAssegnazioneCorrente.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataAssegnazioneCorrente)
                    ' The object type is a plain text column holding a String.
                    Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO
                        '-----------------------------------------------
                        ColonnaTipoOggetto = New DataGridViewTextBoxColumn
                        ColonnaTipoOggetto.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaTipoOggetto.ValueType = New String("").GetType
                        ColonnaTipoOggetto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTipoOggetto.DefaultCellStyle.Format = ""
                        ColonnaTipoOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTipoOggetto.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaTipoOggetto.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaTipoOggetto.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaTipoOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTipoOggetto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaTipoOggetto)
                    ' The object description uses the image-and-text column type and holds a
                    ' String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                        '-----------------------------------------------
                        ColonnaDescrizioneOggetto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneOggetto.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneOggetto.ValueType = New String("").GetType
                        ColonnaDescrizioneOggetto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneOggetto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOggetto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOggetto.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneOggetto.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneOggetto.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneOggetto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                        '-----------------------------------------------
                        ColonnaDescrizionePostazioneContatto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The contact workstation description uses the image-and-text column type
                        ' and holds a String.
                        ColonnaDescrizionePostazioneContatto.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizionePostazioneContatto.ValueType = New String("").GetType
                        ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneContatto.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizionePostazioneContatto.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizionePostazioneContatto.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizionePostazioneContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneContatto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneContatto)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaNomeContattoAlternativo = New DataGridViewTextBoxColumn
                        ' The alternative contact name is plain text.
                        ColonnaNomeContattoAlternativo.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaNomeContattoAlternativo.ValueType = New String("").GetType
                        ColonnaNomeContattoAlternativo.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeContattoAlternativo.DefaultCellStyle.Format = ""
                        ColonnaNomeContattoAlternativo.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeContattoAlternativo.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNomeContattoAlternativo.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNomeContattoAlternativo.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNomeContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNomeContattoAlternativo)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaTelefonoContattoAlternativo = New DataGridViewTextBoxColumn
                        ' The alternative contact phone number is held as a String, so leading
                        ' zeros and symbols are kept as typed, and sorting is by text.
                        ColonnaTelefonoContattoAlternativo.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaTelefonoContattoAlternativo.ValueType = New String("").GetType
                        ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Format = ""
                        ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoContattoAlternativo.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaTelefonoContattoAlternativo.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaTelefonoContattoAlternativo.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaTelefonoContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaTelefonoContattoAlternativo)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaEMailContattoAlternativo = New DataGridViewTextBoxColumn
                        ' The alternative contact e-mail is plain text.
                        ColonnaEMailContattoAlternativo.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaEMailContattoAlternativo.ValueType = New String("").GetType
                        ColonnaEMailContattoAlternativo.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEMailContattoAlternativo.DefaultCellStyle.Format = ""
                        ColonnaEMailContattoAlternativo.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaEMailContattoAlternativo.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaEMailContattoAlternativo.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaEMailContattoAlternativo.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaEMailContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEMailContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaEMailContattoAlternativo)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaIndirizzoContattoAlternativo = New DataGridViewTextBoxColumn
                        ' The alternative contact address is plain text.
                        ColonnaIndirizzoContattoAlternativo.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaIndirizzoContattoAlternativo.ValueType = New String("").GetType
                        ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Format = ""
                        ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoContattoAlternativo.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaIndirizzoContattoAlternativo.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaIndirizzoContattoAlternativo.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaIndirizzoContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaIndirizzoContattoAlternativo)
                    '-----------------------------------------------

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                        '-----------------------------------------------
                        ColonnaNoteContattoAlternativo = New DataGridViewTextBoxColumn
                        ' The alternative contact notes are free text in a plain text box column.
                        ColonnaNoteContattoAlternativo.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaNoteContattoAlternativo.ValueType = New String("").GetType
                        ColonnaNoteContattoAlternativo.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteContattoAlternativo.DefaultCellStyle.Format = ""
                        ColonnaNoteContattoAlternativo.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteContattoAlternativo.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNoteContattoAlternativo.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteContattoAlternativo.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteContattoAlternativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteContattoAlternativo)

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoProblema1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The first problem type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoProblema1.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoProblema1.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoProblema1.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoProblema1.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoProblema1.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoProblema1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoProblema1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema1)
                    '-----------------------------------------------
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoProblema2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The second problem type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoProblema2.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoProblema2.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoProblema2.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoProblema2.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoProblema2.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoProblema2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoProblema2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema2)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoProblema3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The third problem type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoProblema3.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoProblema3.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoProblema3.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoProblema3.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoProblema3.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoProblema3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoProblema3.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoProblema3)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                        '-----------------------------------------------
                        ColonnaTitoloProblema = New DataGridViewTextBoxColumn
                        ' The problem title is plain text.
                        ColonnaTitoloProblema.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaTitoloProblema.ValueType = New String("").GetType
                        ColonnaTitoloProblema.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTitoloProblema.DefaultCellStyle.Format = ""
                        ColonnaTitoloProblema.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTitoloProblema.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaTitoloProblema.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaTitoloProblema.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaTitoloProblema.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTitoloProblema.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaTitoloProblema)

                    ' The problem notes are free text in a plain text box column.
                    Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA

                        '-----------------------------------------------
                        ColonnaNoteProblema = New DataGridViewTextBoxColumn
                        ColonnaNoteProblema.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaNoteProblema.ValueType = New String("").GetType
                        ColonnaNoteProblema.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteProblema.DefaultCellStyle.Format = ""
                        ColonnaNoteProblema.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteProblema.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNoteProblema.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteProblema.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteProblema.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteProblema.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteProblema)
                    ' The first support group type description uses the image-and-text column
                    ' type.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoGruppoSupporto1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneTipoGruppoSupporto1.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoGruppoSupporto1.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto1.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoGruppoSupporto1.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoGruppoSupporto1.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoGruppoSupporto1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoGruppoSupporto2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The second support group type description uses the image-and-text column
                        ' type.
                        ColonnaDescrizioneTipoGruppoSupporto2.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoGruppoSupporto2.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto2.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoGruppoSupporto2.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoGruppoSupporto2.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoGruppoSupporto2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2)

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO
                        '-----------------------------------------------
                        ColonnaDataAnnullamento = New DataGridViewTextBoxColumn
                        ' The cancellation date is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataAnnullamento.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataAnnullamento.ValueType = New Date().GetType
                        ColonnaDataAnnullamento.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataAnnullamento.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataAnnullamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataAnnullamento.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataAnnullamento.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataAnnullamento.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataAnnullamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataAnnullamento.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataAnnullamento)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                        '-----------------------------------------------
                        ColonnaLoginOperatoreAnnullamento = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The cancellation operator login uses the image-and-text column type.
                        ColonnaLoginOperatoreAnnullamento.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreAnnullamento.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAnnullamento.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreAnnullamento.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreAnnullamento.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreAnnullamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAnnullamento.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAnnullamento)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE

                        '-----------------------------------------------
                        ColonnaDataPrimaLavorazione = New DataGridViewTextBoxColumn
                        ' The first processing date is a Date column with the shared short
                        ' date-time format.
                        ColonnaDataPrimaLavorazione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataPrimaLavorazione.ValueType = New Date().GetType
                        ColonnaDataPrimaLavorazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataPrimaLavorazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataPrimaLavorazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataPrimaLavorazione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataPrimaLavorazione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataPrimaLavorazione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataPrimaLavorazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataPrimaLavorazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataPrimaLavorazione)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                        '-----------------------------------------------
                        ColonnaDataLavorazioneCorrente = New DataGridViewTextBoxColumn
                        ' The current processing date is a Date column with the shared short
                        ' date-time format.
                        ColonnaDataLavorazioneCorrente.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataLavorazioneCorrente.ValueType = New Date().GetType
                        ColonnaDataLavorazioneCorrente.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataLavorazioneCorrente.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataLavorazioneCorrente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataLavorazioneCorrente.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataLavorazioneCorrente.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataLavorazioneCorrente.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataLavorazioneCorrente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataLavorazioneCorrente.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataLavorazioneCorrente)
                    ' The total processing time is a duration column, right-aligned like the
                    ' suspension total.
                    Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                        '-----------------------------------------------
                        ColonnaMinutiLavorazioneTotale = New DataGridViewTextBoxColumn
                        ColonnaMinutiLavorazioneTotale.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' The cells must hold TimeSpan values for sorting to follow duration
                        ' length.
                        ColonnaMinutiLavorazioneTotale.ValueType = New System.TimeSpan(0, 0, 0).GetType
                        ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' This uses the same interval format as the suspension total, so both
                        ' durations are displayed alike.
                        ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Format = ChiaviRegistro.FormatoIntervalloBreve
                        ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaMinutiLavorazioneTotale.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaMinutiLavorazioneTotale.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaMinutiLavorazioneTotale.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaMinutiLavorazioneTotale.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMinutiLavorazioneTotale.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaMinutiLavorazioneTotale)

                    ' The first solution type description uses the image-and-text column type.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoSoluzione1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneTipoSoluzione1.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoSoluzione1.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSoluzione1.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoSoluzione1.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoSoluzione1.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoSoluzione1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoSoluzione1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione1)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoSoluzione2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The second solution type description uses the image-and-text column
                        ' type.
                        ColonnaDescrizioneTipoSoluzione2.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoSoluzione2.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSoluzione2.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoSoluzione2.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoSoluzione2.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoSoluzione2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoSoluzione2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione2)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                        '-----------------------------------------------
                        ColonnaDescrizioneTipoSoluzione3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The third solution type description uses the image-and-text column type.
                        ColonnaDescrizioneTipoSoluzione3.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneTipoSoluzione3.ValueType = New String("").GetType
                        ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSoluzione3.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoSoluzione3.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneTipoSoluzione3.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneTipoSoluzione3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoSoluzione3.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSoluzione3)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                        '-----------------------------------------------
                        ColonnaNoteSoluzione = New DataGridViewTextBoxColumn
                        ' The solution notes are free text in a plain text box column.
                        ColonnaNoteSoluzione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaNoteSoluzione.ValueType = New String("").GetType
                        ColonnaNoteSoluzione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteSoluzione.DefaultCellStyle.Format = ""
                        ColonnaNoteSoluzione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteSoluzione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaNoteSoluzione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaNoteSoluzione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaNoteSoluzione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteSoluzione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteSoluzione)
                    ' The evaluation date is a Date column with the shared short date-time format.
                    Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE
                        '-----------------------------------------------
                        ColonnaDataValutazione = New DataGridViewTextBoxColumn
                        ColonnaDataValutazione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataValutazione.ValueType = New Date().GetType
                        ColonnaDataValutazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataValutazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataValutazione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataValutazione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataValutazione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataValutazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataValutazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataValutazione)
                    ' The evaluation operator login uses the image-and-text column type.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                        '------------------------------------------------
                        ColonnaLoginOperatoreValutazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaLoginOperatoreValutazione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreValutazione.ValueType = New String("").GetType
                        ColonnaLoginOperatoreValutazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreValutazione.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreValutazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreValutazione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreValutazione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreValutazione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreValutazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreValutazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreValutazione)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                        '-----------------------------------------------
                        ColonnaValutazione = New DataGridViewTextBoxColumn
                        ColonnaValutazione.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Byte holds 0 to 255 with no negatives. A rating of 256 or -1 does not
                        ' fit this type and cannot be parsed into the cell.
                        ColonnaValutazione.ValueType = New Byte().GetType
                        ColonnaValutazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaValutazione.DefaultCellStyle.Format = ""
                        ColonnaValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaValutazione.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaValutazione.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaValutazione.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaValutazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaValutazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaValutazione)
                    ' The support supplier description uses the image-and-text column type and
                    ' holds a String.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                        '------------------------------------------------
                        ColonnaDescrizioneFornitoreSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFornitoreSupporto.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDescrizioneFornitoreSupporto.ValueType = New String("").GetType
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitoreSupporto.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDescrizioneFornitoreSupporto.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDescrizioneFornitoreSupporto.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDescrizioneFornitoreSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitoreSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto)
                    ' The external call code is held as a String, so sorting on it is by text.
                    Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                        '------------------------------------------------
                        ColonnaCodiceChiamataEsterna = New DataGridViewTextBoxColumn
                        ColonnaCodiceChiamataEsterna.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaCodiceChiamataEsterna.ValueType = New String("").GetType
                        ColonnaCodiceChiamataEsterna.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaCodiceChiamataEsterna.DefaultCellStyle.Format = ""
                        ColonnaCodiceChiamataEsterna.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaCodiceChiamataEsterna.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaCodiceChiamataEsterna.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaCodiceChiamataEsterna.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaCodiceChiamataEsterna.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaCodiceChiamataEsterna.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaCodiceChiamataEsterna)
                    ' The activity deadline is a Date column with the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                        '-----------------------------------------------
                        ColonnaDataScadenzaAttività = New DataGridViewTextBoxColumn
                        ColonnaDataScadenzaAttività.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataScadenzaAttività.ValueType = New Date().GetType
                        ColonnaDataScadenzaAttività.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataScadenzaAttività.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataScadenzaAttività.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataScadenzaAttività.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataScadenzaAttività.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataScadenzaAttività.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataScadenzaAttività.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataScadenzaAttività.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaAttività)
                    ' The completion percentage is a Byte, right-aligned, with no format string,
                    ' so no percent sign is added.
                    Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                        '-----------------------------------------------
                        ColonnaPercentualeCompletamento = New DataGridViewTextBoxColumn
                        ColonnaPercentualeCompletamento.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ' Byte covers 0 to 100 with room to spare, but the type alone does not
                        ' keep values between 101 and 255 out of the column.
                        ColonnaPercentualeCompletamento.ValueType = New Byte().GetType
                        ColonnaPercentualeCompletamento.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaPercentualeCompletamento.DefaultCellStyle.Format = ""
                        ColonnaPercentualeCompletamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaPercentualeCompletamento.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaPercentualeCompletamento.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaPercentualeCompletamento.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaPercentualeCompletamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPercentualeCompletamento.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaPercentualeCompletamento)
                    '-----------------------------------------------

                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_MODIFICA
                        '-----------------------------------------------
                        ColonnaDataModifica = New DataGridViewTextBoxColumn
                        ' The modification date is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataModifica.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataModifica.ValueType = New Date().GetType
                        ColonnaDataModifica.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataModifica.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataModifica.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataModifica.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataModifica)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                        '-----------------------------------------------

                        ColonnaLoginOperatoreModifica = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
                        ' The modification operator login uses the image-and-text column type.
                        ColonnaLoginOperatoreModifica.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaLoginOperatoreModifica.ValueType = New String("").GetType
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaLoginOperatoreModifica.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)
                    '-----------------------------------------------
                    Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                        '-----------------------------------------------
                        ColonnaDataResponseLimite = New DataGridViewTextBoxColumn
                        ' The response deadline is a Date column with the shared short date-time
                        ' format.
                        ColonnaDataResponseLimite.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataResponseLimite.ValueType = New Date().GetType
                        ColonnaDataResponseLimite.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataResponseLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataResponseLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataResponseLimite.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna

                        ColonnaDataResponseLimite.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataResponseLimite.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataResponseLimite.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataResponseLimite.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataResponseLimite)
                    '------------------------------------------------

                    Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                        '------------------------------------------------
                        ColonnaDataStartProcessingLimite = New DataGridViewTextBoxColumn
                        ' The start-processing deadline is a Date column with the shared short
                        ' date-time format.
                        ColonnaDataStartProcessingLimite.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataStartProcessingLimite.ValueType = New Date().GetType
                        ColonnaDataStartProcessingLimite.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataStartProcessingLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataStartProcessingLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataStartProcessingLimite.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataStartProcessingLimite.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataStartProcessingLimite.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataStartProcessingLimite.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataStartProcessingLimite.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataStartProcessingLimite)
                    ' The fix deadline is a Date column with the shared short date-time format,
                    ' and the last branch of the Select.
                    Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                        '------------------------------------------------
                        ColonnaDataFixLimite = New DataGridViewTextBoxColumn
                        ColonnaDataFixLimite.Tag = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IndiceColonna
                        ColonnaDataFixLimite.ValueType = New Date().GetType
                        ColonnaDataFixLimite.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ColonnaDataFixLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataFixLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataFixLimite.HeaderText = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).IntestazioneColonna
                        ColonnaDataFixLimite.Name = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).NomeColonna.ToUpper
                        ColonnaDataFixLimite.Visible = TabellaChiamateChiuse.ColonnaPerOrdine(NumColonna).SwMostraColonna
                        ColonnaDataFixLimite.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataFixLimite.SortMode = DataGridViewColumnSortMode.Automatic
                        ' After this Add, the loop moves to the next position. No column is added
                        ' for indexes outside the branches above.
                        GrigliaDatiVB.Columns.Add(ColonnaDataFixLimite)

                End Select
            End If
        Next NumColonna
    End Sub

End Class

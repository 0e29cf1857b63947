'---------------------------------------------------------------------------------------------------------
Partial Public Class FormElencoChiamateEreditato300
	Inherits FormElencoChiamateEreditatoGenerico


#Region " Delegati "


#End Region


#Region " Procedure esportate da Modalita_TabellaChiamate "


	'''------------------------------------------------------------------------------------------------
	''' <summary>
	''' Aggiunge le colonne con le intestazioni alla tabella delle chiamate chiuse.
	''' 
	''' - Crea o aggiorna l'intestazione (top) delle chiamate chiuse di LanleRix
	''' </summary>
	''' <remarks>
	''' - Dovrebbe rimuovere tutte le colonne dalla griglia chiamate
	''' - Ricrea tutte le intestazioni da capo per poterle ricollocare visivamente opportunamente
	'''   all'utente
	'''</remarks>
	'''------------------------------------------------------------------------------------------------
	Public Overrides Sub AggiungiTestataTabellaChiamateChiuse()

		' Indice is a position in the user's layout, even though it is typed as the column enum.
		' The column held at that position is read from ColonnaPerOrdine(Indice).IndiceColonna,
		' never from Indice itself.
		Dim Indice As IndiceColonnaTabellaChiamate


		' Crea le colonne degli argomenti di sintesi
		ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		' Every column object is created afresh on each call, before the grid is cleared. Width,
		' display index, sort state or any other property left by a previous build never carries
		' over, so each Case must set everything the column needs. A column whose index is absent
		' from the layout is created here but never added to the grid.
		ColonnaAnnoRiferimento = New DataGridViewTextBoxColumn
		' Each field gets a new instance here, and the old objects are cleared from the grid
		' below, so any reference other code kept to a previous column points to a detached
		' object. A new column has no header text, no Name and no Tag until its Case runs.
		ColonnaNumeroChiamata = New DataGridViewTextBoxColumn
		' DataGridViewImageAndTextColumn comes from LanleRix.ImageControls. This method sets on it
		' exactly the properties it sets on a plain text box column, so anything it draws beyond
		' text is decided inside that class, not here.
		ColonnaDescrizioneHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		' Notes, dates, numbers, the status and the contact fields use DataGridViewTextBoxColumn,
		' while descriptions and operator logins use the image-and-text class. Changing a field's
		' class needs no change in its Case, because every property set there belongs to the
		' common DataGridViewColumn base.
		ColonnaNomeContatto = New DataGridViewTextBoxColumn
		ColonnaTelefonoContatto = New DataGridViewTextBoxColumn
		ColonnaEMailContatto = New DataGridViewTextBoxColumn
		ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		' A text box column can still hold DateTime values. Its Case sets ValueType and a format,
		' so the cell keeps the date for sorting and shows it as formatted text.
		ColonnaDataApertura = New DataGridViewTextBoxColumn
		ColonnaLoginOperatoreApertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDataProssimaScadenza = New DataGridViewTextBoxColumn
		ColonnaStatoChiamata = New DataGridViewTextBoxColumn
		ColonnaDescrizioneGuasto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaNoteGuasto = New DataGridViewTextBoxColumn
		ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDataAssegnazione = New DataGridViewTextBoxColumn
		ColonnaLoginOperatoreAssegnazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaLoginOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDescrizioneOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDataSospensione = New DataGridViewTextBoxColumn
		ColonnaLoginOperatoreSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDescrizioneSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaNoteSospensione = New DataGridViewTextBoxColumn
		ColonnaDataChiusura = New DataGridViewTextBoxColumn
		ColonnaLoginOperatoreChiusura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaDescrizioneRiparazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaNoteRiparazione = New DataGridViewTextBoxColumn
		' There are three flag pairs, each made of a description column and a note column. The
		' pairs differ only in field, enum value and layout entry, never in any setting.
		ColonnaDescrizioneFlag1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaNoteFlag1 = New DataGridViewTextBoxColumn
		ColonnaDescrizioneFlag2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaNoteFlag2 = New DataGridViewTextBoxColumn
		ColonnaDescrizioneFlag3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
		ColonnaNoteFlag3 = New DataGridViewTextBoxColumn
		' This is the column used for DURATA_SOSPENSIONE. Its cells are typed as TimeSpan, not as
		' a count of minutes, as set in that Case.
		ColonnaMinutiSospensioneTotali = New DataGridViewTextBoxColumn


		' Rimuove le colonne
		GrigliaDatiVB.Columns.Clear()


		' Aggiunge le colonne e le intestazioni per le chiamate chiuse
		For Indice = TabellaChiamateChiuse_internal.PRIMA_COLONNA To TabellaChiamateChiuse_internal.ULTIMA_COLONNA
			' Empty slots are skipped and leave no gap, so grid indexes count only the filled
			' slots. For example, with the first, second and fourth slots filled, the fourth
			' slot's column becomes the third grid column (index 2). If every slot is empty, the
			' grid ends up with no columns at all.
			If Not TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice) Is Nothing Then
				' The column's identity comes from IndiceColonna, while Indice is only its
				' position in the layout. A slot whose IndiceColonna matches no Case adds nothing.
				' Each IndiceColonna must appear in at most one slot. A second match would
				' configure the same column object again and call Add while that object already
				' belongs to the grid, and DataGridView rejects that with an
				' InvalidOperationException.
				Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna

					' The Case branches can be in any order, because placement comes only from the
					' loop over positions. A new column needs a field created above, a Case here,
					' and an entry in the layout before it can appear.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
						' Tag keeps the enum value, so the column can be recognised by identity
						' after the user reorders or hides columns, independent of its grid index
						' and its Name.
						ColonnaDescrizioneOrganizzazione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						' A String value ignores DefaultCellStyle.Format because strings take no
						' format string. Sorting orders these cells as text.
						ColonnaDescrizioneOrganizzazione.ValueType = "".GetType
						' FontStyle.Regular is 0, so OR-ing it leaves the grid's style unchanged
						' and the cell font matches the grid font. The bold columns OR in Bold (1)
						' instead. For example, an Italic (2) grid font gives 2 Or 1 = 3, which is
						' bold italic.
						ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						' An empty Format shows the value as its plain ToString text.
						ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
						' MiddleLeft centres the text vertically in the row and starts it at the
						' left edge. Text columns use it, while the year, the call number and the
						' duration use MiddleRight.
						ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						' The header caption comes from the layout entry, not from this code.
						' Renaming a header therefore means changing IntestazioneColonna in the
						' layout rather than editing a Case.
						ColonnaDescrizioneOrganizzazione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						' Name is stored in upper case, so NumeroChiamata, for example, becomes
						' NUMEROCHIAMATA. Code that compares Name as an exact string must use the
						' upper-case form.
						ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						' Hidden columns are still added. A column the user switches off stays in
						' Columns with its values and keeps its place in the order; only Visible
						' changes.
						ColonnaDescrizioneOrganizzazione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						' NotSet makes the column follow the grid's AutoSizeColumnsMode, so sizing
						' is decided once for the whole grid rather than per column.
						ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						' Automatic lets a header click sort the rows by this column. Sorting
						' compares the cell values themselves, so numbers, dates and durations
						' order correctly only when the cells hold values of the ValueType set
						' above rather than their text.
						ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
						' Add appends at the right end. The left-to-right order of the grid is
						' therefore the order of the filled slots in ColonnaPerOrdine, not the
						' order of the Case branches.
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

					' The year is typed as Int16, whose range of -32768 to 32767 covers any
					' four-digit year. Sorting compares numbers, so 999 comes before 1250, whereas
					' as text 1250 would come first.
					Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
						' Tag receives the enum value boxed in an Object. Code that reads it back
						' must convert it with CType or DirectCast to IndiceColonnaTabellaChiamate
						' before comparing.
						ColonnaAnnoRiferimento.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						' CType(Nothing, Short) is the default value 0, so GetType yields
						' System.Int16. The value itself is discarded.
						ColonnaAnnoRiferimento.ValueType = CType(Nothing, Short).GetType
						' Year and call number are the only bold columns; every other column keeps
						' the grid's own style.
						ColonnaAnnoRiferimento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
						' With no format a Short is shown through its plain ToString, so 1250
						' appears as 1250 without any thousands separator.
						ColonnaAnnoRiferimento.DefaultCellStyle.Format = ""
						' Right alignment lines up numbers of different length, for example 7
						' under 1250.
						ColonnaAnnoRiferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
						' The year and call number captions come from the layout like every other
						' caption, so even these two bold columns can be relabelled without
						' touching this method.
						ColonnaAnnoRiferimento.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						' UCase follows the current culture. Under Turkish rules a lower-case i
						' becomes a dotted capital, so the stored Name may not match an upper-case
						' literal written with a plain I.
						ColonnaAnnoRiferimento.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						' When SwMostraColonna is False, the column still counts in Columns.Count
						' and in every grid index. Code that walks the columns by index meets the
						' hidden ones too.
						ColonnaAnnoRiferimento.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaAnnoRiferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaAnnoRiferimento.SortMode = DataGridViewColumnSortMode.Automatic
						' After Add, the column's Index equals the number of columns already added
						' in this build. For example, if the year sits in the first filled slot,
						' it becomes index 0.
						GrigliaDatiVB.Columns.Add(ColonnaAnnoRiferimento)

					' The call number is typed as Int32. Sorting compares numbers, so call 10
					' follows call 9 instead of preceding it as the text 10 would.
					Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
						ColonnaNumeroChiamata.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						' Int32 holds call numbers up to 2,147,483,647.
						ColonnaNumeroChiamata.ValueType = CType(Nothing, Integer).GetType
						' New Font copies the grid font's family and size and changes only the
						' style. Because the cell style keeps its own Font, a change to the grid
						' font after this build does not reach this column until the header is
						' rebuilt.
						ColonnaNumeroChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
						ColonnaNumeroChiamata.DefaultCellStyle.Format = ""
						' Right alignment makes numbers of different length end at the same edge,
						' so 42 and 1042 share their last digit's position.
						ColonnaNumeroChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
						ColonnaNumeroChiamata.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNumeroChiamata.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNumeroChiamata.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNumeroChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNumeroChiamata.SortMode = DataGridViewColumnSortMode.Automatic
						' The call number column is placed wherever its slot falls in the layout.
						' Being bold does not pin it to any position.
						GrigliaDatiVB.Columns.Add(ColonnaNumeroChiamata)

					' Deprecated indices are still handled. A layout that lists one of them gets a
					' working column instead of losing that slot, because an index with no Case
					' adds nothing.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
						' A deprecated entry still gets its enum value in Tag, so code that looks
						' columns up by Tag finds it exactly like a current one.
						ColonnaDescrizioneHardware.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneHardware.ValueType = "".GetType
						ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
						ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneHardware.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneHardware.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						' Whether a deprecated column is seen depends only on SwMostraColonna in
						' the layout. Nothing here hides a column for being deprecated.
						ColonnaDescrizioneHardware.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						' Automatic sorting on an image-and-text column still compares the cell
						' values, and here those values are strings.
						ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)

					' The contact name, phone and e-mail are three separate deprecated entries,
					' each with its own column object. A layout may keep any one of them without
					' the others.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
						ColonnaNomeContatto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaNomeContatto.ValueType = "".GetType
						ColonnaNomeContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaNomeContatto.DefaultCellStyle.Format = ""
						ColonnaNomeContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaNomeContatto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNomeContatto.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNomeContatto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNomeContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNomeContatto.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaNomeContatto)

					' Phone numbers are held as text, so a leading zero or a plus sign stays as
					' entered. A header sort compares characters, so 0211 comes before 311.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
						ColonnaTelefonoContatto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaTelefonoContatto.ValueType = "".GetType
						ColonnaTelefonoContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaTelefonoContatto.DefaultCellStyle.Format = ""
						ColonnaTelefonoContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaTelefonoContatto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaTelefonoContatto.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaTelefonoContatto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaTelefonoContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaTelefonoContatto.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaTelefonoContatto)

					' The e-mail is text like the other contact fields. Left alignment keeps the
					' start of a long address in view when the column is narrower than the value.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
						ColonnaEMailContatto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaEMailContatto.ValueType = "".GetType
						ColonnaEMailContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaEMailContatto.DefaultCellStyle.Format = ""
						ColonnaEMailContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaEMailContatto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaEMailContatto.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaEMailContatto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaEMailContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaEMailContatto.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaEMailContatto)

					' The opening date is typed as DateTime, so a header sort orders rows by time
					' even where the formatted text would order differently, as with a day-first
					' pattern.
					Case IndiceColonnaTabellaChiamate.DATA_APERTURA
						ColonnaDataApertura.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						' CType(Nothing, DateTime) is DateTime.MinValue, so GetType yields
						' System.DateTime. The value itself is discarded.
						ColonnaDataApertura.ValueType = CType(Nothing, DateTime).GetType
						ColonnaDataApertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						' The format is applied through DateTime.ToString, so FormatoDataOraBreve
						' must be a valid DateTime format string. A cell holding text instead of a
						' DateTime is shown as it is, unformatted.
						ColonnaDataApertura.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
						' Dates are left-aligned like the text columns, unlike the year, the call
						' number and the duration, which are right-aligned.
						ColonnaDataApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDataApertura.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDataApertura.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDataApertura.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDataApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDataApertura.SortMode = DataGridViewColumnSortMode.Automatic
						' The opening date keeps its place only through its slot. Moving it in the
						' layout moves it in the grid at the next rebuild, with no change here.
						GrigliaDatiVB.Columns.Add(ColonnaDataApertura)

					' The login of the operator who opened the call is text, so a header sort
					' orders rows by login in character order.
					Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
						ColonnaLoginOperatoreApertura.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaLoginOperatoreApertura.ValueType = "".GetType
						ColonnaLoginOperatoreApertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaLoginOperatoreApertura.DefaultCellStyle.Format = ""
						ColonnaLoginOperatoreApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaLoginOperatoreApertura.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaLoginOperatoreApertura.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaLoginOperatoreApertura.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaLoginOperatoreApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaLoginOperatoreApertura.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreApertura)

					' Enum and field names differ here: PROSSIMA_SCADENZA fills
					' ColonnaDataProssimaScadenza. The same happens with DATA_PRIMA_ASSEGNAZIONE
					' and ColonnaDataAssegnazione, and with DURATA_SOSPENSIONE and
					' ColonnaMinutiSospensioneTotali. Search by the enum value when tracing a
					' column.
					Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
						' Tag holds PROSSIMA_SCADENZA even though the field is called
						' ColonnaDataProssimaScadenza. Lookups by Tag must therefore use the enum
						' name, not the field name.
						ColonnaDataProssimaScadenza.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDataProssimaScadenza.ValueType = CType(Nothing, DateTime).GetType
						ColonnaDataProssimaScadenza.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						' All date columns share FormatoDataOraBreve, so changing that value
						' changes the opening, next deadline, assignment, suspension and closing
						' dates together.
						ColonnaDataProssimaScadenza.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
						ColonnaDataProssimaScadenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDataProssimaScadenza.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDataProssimaScadenza.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDataProssimaScadenza.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDataProssimaScadenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDataProssimaScadenza.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDataProssimaScadenza)

					' Status is held as text, so a header-click sort orders it alphabetically by
					' the stored text.
					Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
						' Status uses a plain text box column rather than the image-and-text class
						' used for descriptions. Its empty Format shows the stored text unchanged.
						ColonnaStatoChiamata.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaStatoChiamata.ValueType = "".GetType
						ColonnaStatoChiamata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaStatoChiamata.DefaultCellStyle.Format = ""
						ColonnaStatoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaStatoChiamata.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaStatoChiamata.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaStatoChiamata.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaStatoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaStatoChiamata.SortMode = DataGridViewColumnSortMode.Automatic
						' If the layout lists STATO_CHIAMATA in an earlier slot than
						' NUMERO_CHIAMATA, the status appears to the left of the call number,
						' because only slot order decides placement.
						GrigliaDatiVB.Columns.Add(ColonnaStatoChiamata)

					' The fault description and the fault note are two deprecated entries handled
					' separately. The description uses the image-and-text class and the note uses
					' a text box column.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO
						ColonnaDescrizioneGuasto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneGuasto.ValueType = "".GetType
						ColonnaDescrizioneGuasto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneGuasto.DefaultCellStyle.Format = ""
						ColonnaDescrizioneGuasto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneGuasto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneGuasto.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneGuasto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneGuasto.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGuasto)

					' No WrapMode is set on the note's cell style, so the cells follow the grid's
					' own wrapping setting.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO
						ColonnaNoteGuasto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaNoteGuasto.ValueType = "".GetType
						ColonnaNoteGuasto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaNoteGuasto.DefaultCellStyle.Format = ""
						ColonnaNoteGuasto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaNoteGuasto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNoteGuasto.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNoteGuasto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNoteGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNoteGuasto.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaNoteGuasto)

					' The support group description is a text value in an image-and-text column
					' and sorts by its text.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
						ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneGruppoSupporto.ValueType = "".GetType
						ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
						ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

					' DATA_PRIMA_ASSEGNAZIONE fills ColonnaDataAssegnazione. The shared date
					' format takes effect only when its cells hold DateTime values, because a
					' String value bypasses Format.
					Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
						ColonnaDataAssegnazione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDataAssegnazione.ValueType = CType(Nothing, DateTime).GetType
						ColonnaDataAssegnazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDataAssegnazione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
						ColonnaDataAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDataAssegnazione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDataAssegnazione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDataAssegnazione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDataAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDataAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDataAssegnazione)

					' LOGIN_OPERATORE_ASSEGNAZIONE and LOGIN_OPERATORE_ASSEGNATO below are
					' separate enum values with separate column objects. A layout may place them
					' apart, show only one, or show both.
					Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
						ColonnaLoginOperatoreAssegnazione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaLoginOperatoreAssegnazione.ValueType = "".GetType
						ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Format = ""
						ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaLoginOperatoreAssegnazione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaLoginOperatoreAssegnazione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaLoginOperatoreAssegnazione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaLoginOperatoreAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaLoginOperatoreAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnazione)

					' The assigned operator's login uses the same image-and-text class and
					' settings as the other login columns, and sorts by its text.
					Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
						ColonnaLoginOperatoreAssegnato.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaLoginOperatoreAssegnato.ValueType = "".GetType
						ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Format = ""
						ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaLoginOperatoreAssegnato.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaLoginOperatoreAssegnato.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaLoginOperatoreAssegnato.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaLoginOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaLoginOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnato)

					' The assigned operator's description sits next to the assigned login only if
					' the layout puts their slots together. Nothing in this method links the two
					' columns.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
						ColonnaDescrizioneOperatoreAssegnato.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneOperatoreAssegnato.ValueType = "".GetType
						ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Format = ""
						ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneOperatoreAssegnato.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneOperatoreAssegnato.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneOperatoreAssegnato.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperatoreAssegnato)

					' The suspension date is a DateTime column like the other dates, while
					' DURATA_SOSPENSIONE at the end holds a TimeSpan. They are independent
					' columns, and either can be shown alone.
					Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
						ColonnaDataSospensione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDataSospensione.ValueType = CType(Nothing, DateTime).GetType
						ColonnaDataSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDataSospensione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
						ColonnaDataSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDataSospensione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDataSospensione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDataSospensione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDataSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDataSospensione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDataSospensione)

					' The suspension login uses the image-and-text class like the other operator
					' login columns, and its cells are typed as String.
					Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
						ColonnaLoginOperatoreSospensione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaLoginOperatoreSospensione.ValueType = "".GetType
						ColonnaLoginOperatoreSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaLoginOperatoreSospensione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
						ColonnaLoginOperatoreSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaLoginOperatoreSospensione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaLoginOperatoreSospensione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaLoginOperatoreSospensione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaLoginOperatoreSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaLoginOperatoreSospensione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreSospensione)

					' The suspension description is text in an image-and-text column, so a header
					' sort groups rows alphabetically by that text.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
						ColonnaDescrizioneSospensione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneSospensione.ValueType = "".GetType
						ColonnaDescrizioneSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneSospensione.DefaultCellStyle.Format = ""
						ColonnaDescrizioneSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneSospensione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneSospensione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneSospensione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneSospensione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSospensione)

					' Among the suspension entries only the note carries a deprecated enum value.
					' The date, the login and the description use current ones.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE
						ColonnaNoteSospensione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaNoteSospensione.ValueType = "".GetType
						ColonnaNoteSospensione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaNoteSospensione.DefaultCellStyle.Format = ""
						ColonnaNoteSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaNoteSospensione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNoteSospensione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNoteSospensione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNoteSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNoteSospensione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaNoteSospensione)

					' The closing date uses the same DateTime type and shared format as the
					' opening date, so both columns show one pattern and compare chronologically.
					Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
						ColonnaDataChiusura.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDataChiusura.ValueType = CType(Nothing, DateTime).GetType
						ColonnaDataChiusura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDataChiusura.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
						ColonnaDataChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDataChiusura.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDataChiusura.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDataChiusura.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDataChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDataChiusura.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDataChiusura)

					' The closing login is the last of the four operator login columns, alongside
					' opening, assignment and suspension. Each one is an independent layout entry.
					Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
						ColonnaLoginOperatoreChiusura.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaLoginOperatoreChiusura.ValueType = "".GetType
						ColonnaLoginOperatoreChiusura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaLoginOperatoreChiusura.DefaultCellStyle.Format = ""
						ColonnaLoginOperatoreChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaLoginOperatoreChiusura.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaLoginOperatoreChiusura.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaLoginOperatoreChiusura.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaLoginOperatoreChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaLoginOperatoreChiusura.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreChiusura)

					' The repair description and the repair note are both deprecated entries. Like
					' the other deprecated ones, they keep full settings, including header
					' sorting.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE
						ColonnaDescrizioneRiparazione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneRiparazione.ValueType = "".GetType
						ColonnaDescrizioneRiparazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneRiparazione.DefaultCellStyle.Format = ""
						ColonnaDescrizioneRiparazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneRiparazione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneRiparazione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneRiparazione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRiparazione)

					' The repair note is a text box column with an empty format, so its text is
					' shown exactly as stored.
					Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE
						ColonnaNoteRiparazione.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaNoteRiparazione.ValueType = "".GetType
						ColonnaNoteRiparazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaNoteRiparazione.DefaultCellStyle.Format = ""
						ColonnaNoteRiparazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaNoteRiparazione.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNoteRiparazione.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNoteRiparazione.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNoteRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNoteRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaNoteRiparazione)

					' The contract, priority and coverage descriptions are text values in
					' image-and-text columns, and sorting orders them by their text.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
						ColonnaDescrizioneContratto.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneContratto.ValueType = "".GetType
						ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
						ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneContratto.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneContratto.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneContratto.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

					' The field name ColonnaDescrizionePriorità ends with an accented letter,
					' while the enum value DESCRIZIONE_PRIORITA does not. A plain-text search for
					' one spelling misses the other.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
						ColonnaDescrizionePriorità.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						' Priority is stored as description text, so a header sort orders it
						' alphabetically by that text, not by any priority level.
						ColonnaDescrizionePriorità.ValueType = "".GetType
						ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
						ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizionePriorità.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizionePriorità.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizionePriorità.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

					' Coverage is text like contract and priority, and it uses the same regular
					' font and left alignment.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
						ColonnaDescrizioneCopertura.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneCopertura.ValueType = "".GetType
						ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
						ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneCopertura.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneCopertura.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneCopertura.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

					' Each flag's description and note are separate layout entries, so they can be
					' placed, shown or hidden independently of each other.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
						' DESCRIZIONE_FLAG1 sets its Tag like every other column, so the three
						' flag descriptions stay distinguishable by Tag even when their captions
						' match.
						ColonnaDescrizioneFlag1.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneFlag1.ValueType = "".GetType
						ColonnaDescrizioneFlag1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneFlag1.DefaultCellStyle.Format = ""
						ColonnaDescrizioneFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneFlag1.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneFlag1.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneFlag1.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneFlag1.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1)

					' The first flag's note uses a plain text box column, while its description
					' uses the image-and-text class.
					Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
						ColonnaNoteFlag1.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaNoteFlag1.ValueType = "".GetType
						ColonnaNoteFlag1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						' An empty format leaves the note text unchanged, whatever the grid's
						' culture settings are.
						ColonnaNoteFlag1.DefaultCellStyle.Format = ""
						ColonnaNoteFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaNoteFlag1.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNoteFlag1.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNoteFlag1.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNoteFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNoteFlag1.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1)

					' The second flag pair is configured exactly like the first and differs only
					' in its fields and enum values.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
						ColonnaDescrizioneFlag2.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneFlag2.ValueType = "".GetType
						ColonnaDescrizioneFlag2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneFlag2.DefaultCellStyle.Format = ""
						ColonnaDescrizioneFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneFlag2.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneFlag2.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneFlag2.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneFlag2.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2)

					' The second flag's note is a separate layout entry, so it can be placed away
					' from its description.
					Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
						ColonnaNoteFlag2.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaNoteFlag2.ValueType = "".GetType
						ColonnaNoteFlag2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaNoteFlag2.DefaultCellStyle.Format = ""
						ColonnaNoteFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaNoteFlag2.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNoteFlag2.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNoteFlag2.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNoteFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNoteFlag2.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2)

					' The third flag pair repeats the settings of the first two. A fourth pair
					' would need new fields, new Case branches and new layout entries.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
						ColonnaDescrizioneFlag3.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaDescrizioneFlag3.ValueType = "".GetType
						ColonnaDescrizioneFlag3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaDescrizioneFlag3.DefaultCellStyle.Format = ""
						ColonnaDescrizioneFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaDescrizioneFlag3.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaDescrizioneFlag3.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaDescrizioneFlag3.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaDescrizioneFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaDescrizioneFlag3.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3)

					' The third flag's note is the last text column handled here, followed only by
					' the duration.
					Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
						ColonnaNoteFlag3.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						ColonnaNoteFlag3.ValueType = "".GetType
						ColonnaNoteFlag3.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						ColonnaNoteFlag3.DefaultCellStyle.Format = ""
						ColonnaNoteFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
						ColonnaNoteFlag3.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaNoteFlag3.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						ColonnaNoteFlag3.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaNoteFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						ColonnaNoteFlag3.SortMode = DataGridViewColumnSortMode.Automatic
						GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3)

					' Tag receives DURATA_SOSPENSIONE. This is the only column here whose cells
					' are typed as TimeSpan, even though the field name refers to minutes.
					Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
						ColonnaMinutiSospensioneTotali.Tag = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna
						' The TimeSpan instance exists only to obtain System.TimeSpan through
						' GetType, and the value itself is discarded.
						ColonnaMinutiSospensioneTotali.ValueType = (New TimeSpan(0, 0, 0)).GetType
						ColonnaMinutiSospensioneTotali.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
						' FormatoIntervalloBreve is applied through TimeSpan.ToString, which
						' accepts only TimeSpan format specifiers. DateTime-style specifiers such
						' as HH make it throw a FormatException. For example, the pattern hh\:mm
						' shows 95 minutes as 01:35. Hours beyond 23 move into the days component,
						' so 25 hours shows as 01:00 unless the pattern also includes d.
						ColonnaMinutiSospensioneTotali.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
						' Durations are right-aligned like the numeric columns, so values of
						' different length line up.
						ColonnaMinutiSospensioneTotali.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
						' The duration caption comes from the layout like every other caption, so
						' the header text need not match the field name.
						ColonnaMinutiSospensioneTotali.HeaderText = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
						ColonnaMinutiSospensioneTotali.Name = UCase(TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).NomeColonna)
						' A hidden duration column still keeps its TimeSpan type and format, so
						' making it visible later needs no rebuild of its settings.
						ColonnaMinutiSospensioneTotali.Visible = TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna
						ColonnaMinutiSospensioneTotali.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
						' Header sorting on the duration compares TimeSpan values, so 95 minutes
						' sorts after 1 hour 20 minutes even though, as text, 01:35 and 01:20
						' would give the same order only by chance.
						ColonnaMinutiSospensioneTotali.SortMode = DataGridViewColumnSortMode.Automatic
						' The duration is added last only when its slot comes last in the layout.
						' Its Case being last in the Select has no effect on its place in the
						' grid.
						GrigliaDatiVB.Columns.Add(ColonnaMinutiSospensioneTotali)

				End Select
			End If
		Next


	End Sub


#End Region


End Class
'---------------------------------------------------------------------------------------------------------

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
        For Indice = IndiceColonnaTabellaChiamate.PRIMA_COLONNA To IndiceColonnaTabellaChiamate.ULTIMA_COLONNA

            ' A position with no configured column is skipped and leaves no gap in the grid,
            ' because the next configured column takes the next free slot. For example, entries
            ' only at positions 0, 2 and 5 produce three adjacent columns.
            If (TabellaChiamateAperte.ColonnaPerOrdine(Indice) Is Nothing) Then

                Continue For

            End If

            ' The switch is on the entry's own IndiceColonna, not on the loop position, so a
            ' column may appear at any position the layout gives it. An entry whose IndiceColonna
            ' has no Case below adds no column and raises no error. If two positions carry the
            ' same IndiceColonna, both add a column, and the field keeps only the one added later.
            Select Case TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                    ' The column class chosen in each Case decides the cell type that new rows
                    ' receive. Descriptions, logins and codes use DataGridViewImageAndTextColumn,
                    ' while dates, numbers, notes and contact details use
                    ' DataGridViewTextBoxColumn. The field's declared type has to accept whichever
                    ' class is assigned to it.
                    Me.ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                    ' The Tag carries the layout's enum value, so the column can be matched back
                    ' to its layout entry without relying on its Name, header text or display
                    ' position, all of which come from configuration.
                    Me.ColonnaDescrizioneOrganizzazione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' "".GetType() is String. ValueType is the type the grid converts edited or
                    ' pasted text into, so for a string column the text is stored as typed.
                    Me.ColonnaDescrizioneOrganizzazione.ValueType = "".GetType()
                    ' FontStyle.Regular is 0, so Or-ing it keeps the grid font's style as it is:
                    ' an Italic grid font stays Italic. Each column gets its own Font built from
                    ' the grid's current font, so changing GrigliaDatiVB.Font later does not
                    ' restyle these columns until this method runs again.
                    Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' An empty format leaves the value to its default ToString, so text appears
                    ' unchanged.
                    Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' HeaderText is for display only, while lookups go through Name. The two can
                    ' therefore differ, and changing the wording of a header does not affect code
                    ' that finds the column by name.
                    Me.ColonnaDescrizioneOrganizzazione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    ' Upper-casing makes the Name independent of how NomeColonna is cased in the
                    ' layout: "dataApertura" and "DATAAPERTURA" give the same Name. Any code
                    ' looking a column up by name must use the upper-case form.
                    Me.ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    ' Hidden columns are still created and added, so they keep their Name, Tag and
                    ' slot. They can be shown later by setting Visible alone, without rebuilding
                    ' the grid.
                    Me.ColonnaDescrizioneOrganizzazione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    ' Assigning False to this enum property converts it to 0, which is
                    ' DataGridViewAutoSizeColumnMode.NotSet. The column's width sizing therefore
                    ' follows the grid's AutoSizeColumnsMode rather than a mode of its own.
                    Me.ColonnaDescrizioneOrganizzazione.AutoSizeMode = False
                    ' With Automatic sorting, a header click sorts the rows by this column's cell
                    ' values. Dates and numbers order by value only when the cells hold those
                    ' types; preformatted text sorts alphabetically, which puts 10 before 9.
                    Me.ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Columns are appended in loop order, and that order is what the operator sees
                    ' from left to right.
                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOrganizzazione)

                ' The year is a small integer column, shown Bold and right-aligned with no format.
                Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                    Me.ColonnaAnnoRiferimento = New DataGridViewTextBoxColumn()
                    Me.ColonnaAnnoRiferimento.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Int16 spans -32768 to 32767, which bounds any year typed into the cell. Year
                    ' and call number are the only columns right-aligned in Bold.
                    Me.ColonnaAnnoRiferimento.ValueType = GetType(System.Int16)
                    ' Or adds Bold on top of the grid font's own style, so an Italic grid font
                    ' gives Bold Italic here.
                    Me.ColonnaAnnoRiferimento.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    Me.ColonnaAnnoRiferimento.DefaultCellStyle.Format = ""
                    ' Right alignment lines up numbers of different lengths at the same edge, so 7
                    ' and 1234 end in the same place.
                    Me.ColonnaAnnoRiferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaAnnoRiferimento.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaAnnoRiferimento.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaAnnoRiferimento.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaAnnoRiferimento.AutoSizeMode = False
                    Me.ColonnaAnnoRiferimento.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaAnnoRiferimento)


                ' The call number is an integer column, Bold and right-aligned, sorted numerically
                ' as long as the cells hold Int32 values.
                Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                    Me.ColonnaNumeroChiamata = New DataGridViewTextBoxColumn()
                    Me.ColonnaNumeroChiamata.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Int32 allows call numbers up to 2147483647; an edit beyond that cannot be
                    ' parsed into the cell.
                    Me.ColonnaNumeroChiamata.ValueType = GetType(System.Int32)
                    Me.ColonnaNumeroChiamata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    Me.ColonnaNumeroChiamata.DefaultCellStyle.Format = ""
                    Me.ColonnaNumeroChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaNumeroChiamata.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNumeroChiamata.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNumeroChiamata.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNumeroChiamata.AutoSizeMode = False
                    Me.ColonnaNumeroChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNumeroChiamata)


                ' This is the first of the date-time columns. Each one is DateTime-typed, uses
                ' FormatoDataOraBreve and is left-aligned, and the later DATA_ cases repeat this
                ' setup.
                Case IndiceColonnaTabellaChiamate.DATA_APERTURA

                    Me.ColonnaDataApertura = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataApertura.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Only the type of Date.Now is used, which is DateTime. Reading the clock here
                    ' has no other effect, so this line is equivalent to GetType(Date).
                    Me.ColonnaDataApertura.ValueType = Date.Now.GetType()
                    Me.ColonnaDataApertura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' The format string is taken from ChiaviRegistro at the moment the column is
                    ' built, so a change to that setting shows only after the next rebuild. It
                    ' applies only to cells holding a DateTime; a date stored as text is shown
                    ' exactly as stored.
                    Me.ColonnaDataApertura.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    ' Dates are left-aligned like text, unlike numbers and durations, which are
                    ' right-aligned.
                    Me.ColonnaDataApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataApertura.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataApertura.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataApertura.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataApertura.AutoSizeMode = False
                    Me.ColonnaDataApertura.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataApertura)

                ' Login columns share the image-and-text class with the description columns and
                ' hold plain strings.
                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA

                    Me.ColonnaLoginOperatoreApertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreApertura.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreApertura.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreApertura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreApertura.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreApertura.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreApertura.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreApertura.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreApertura.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreApertura.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreApertura)


                ' The next deadline is built like the other date columns, so it sorts
                ' chronologically only when the cells hold DateTime values.
                Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA

                    Me.ColonnaDataProssimaScadenza = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataProssimaScadenza.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataProssimaScadenza.ValueType = Date.Now.GetType()
                    Me.ColonnaDataProssimaScadenza.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataProssimaScadenza.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataProssimaScadenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataProssimaScadenza.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataProssimaScadenza.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataProssimaScadenza.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataProssimaScadenza.AutoSizeMode = False
                    Me.ColonnaDataProssimaScadenza.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataProssimaScadenza)


                ' The call status is a plain text column, so it sorts alphabetically by its text,
                ' not by any status order.
                Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA

                    Me.ColonnaStatoChiamata = New DataGridViewTextBoxColumn()
                    Me.ColonnaStatoChiamata.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaStatoChiamata.ValueType = "".GetType()
                    Me.ColonnaStatoChiamata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaStatoChiamata.DefaultCellStyle.Format = ""
                    Me.ColonnaStatoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaStatoChiamata.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaStatoChiamata.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaStatoChiamata.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaStatoChiamata.AutoSizeMode = False
                    Me.ColonnaStatoChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaStatoChiamata)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO

                    Me.ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneGruppoSupporto.ValueType = "".GetType()
                    Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneGruppoSupporto.AutoSizeMode = False
                    Me.ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneGruppoSupporto)

                Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE

                    Me.ColonnaDataPrimaAssegnazione = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataPrimaAssegnazione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Like every date column, this one is typed DateTime so that its format and
                    ' chronological sorting apply.
                    Me.ColonnaDataPrimaAssegnazione.ValueType = Date.Now.GetType()
                    Me.ColonnaDataPrimaAssegnazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataPrimaAssegnazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataPrimaAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataPrimaAssegnazione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataPrimaAssegnazione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataPrimaAssegnazione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataPrimaAssegnazione.AutoSizeMode = False
                    Me.ColonnaDataPrimaAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataPrimaAssegnazione)

                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE

                    Me.ColonnaLoginOperatoreAssegnazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreAssegnazione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreAssegnazione.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreAssegnazione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreAssegnazione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreAssegnazione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreAssegnazione.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAssegnazione)


                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO

                    Me.ColonnaLoginOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreAssegnato.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreAssegnato.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreAssegnato.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreAssegnato.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreAssegnato.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreAssegnato.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAssegnato)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO

                    Me.ColonnaDescrizioneOperatoreAssegnato = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneOperatoreAssegnato.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneOperatoreAssegnato.ValueType = "".GetType()
                    Me.ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneOperatoreAssegnato.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneOperatoreAssegnato.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneOperatoreAssegnato.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneOperatoreAssegnato.AutoSizeMode = False
                    Me.ColonnaDescrizioneOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOperatoreAssegnato)

                Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE

                    Me.ColonnaDataSospensione = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataSospensione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataSospensione.ValueType = Date.Now.GetType()
                    Me.ColonnaDataSospensione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataSospensione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataSospensione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataSospensione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataSospensione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataSospensione.AutoSizeMode = False
                    Me.ColonnaDataSospensione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataSospensione)

                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE

                    Me.ColonnaLoginOperatoreSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreSospensione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreSospensione.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreSospensione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreSospensione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaLoginOperatoreSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreSospensione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreSospensione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreSospensione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreSospensione.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreSospensione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreSospensione)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE

                    Me.ColonnaDescrizioneSospensione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneSospensione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneSospensione.ValueType = "".GetType()
                    Me.ColonnaDescrizioneSospensione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneSospensione.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneSospensione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneSospensione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneSospensione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneSospensione.AutoSizeMode = False
                    Me.ColonnaDescrizioneSospensione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneSospensione)


                Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA

                    Me.ColonnaDataChiusura = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataChiusura.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataChiusura.ValueType = Date.Now.GetType()
                    Me.ColonnaDataChiusura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataChiusura.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataChiusura.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataChiusura.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataChiusura.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataChiusura.AutoSizeMode = False
                    Me.ColonnaDataChiusura.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataChiusura)

                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA

                    Me.ColonnaLoginOperatoreChiusura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreChiusura.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreChiusura.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreChiusura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreChiusura.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreChiusura.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreChiusura.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreChiusura.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreChiusura.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreChiusura.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreChiusura)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO

                    Me.ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneContratto.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneContratto.ValueType = "".GetType()
                    Me.ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneContratto.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneContratto.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneContratto.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneContratto.AutoSizeMode = False
                    Me.ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneContratto)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA

                    Me.ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizionePriorità.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizionePriorità.ValueType = "".GetType()
                    Me.ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizionePriorità.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizionePriorità.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizionePriorità.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizionePriorità.AutoSizeMode = False
                    Me.ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePriorità)


                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA

                    Me.ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneCopertura.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneCopertura.ValueType = "".GetType()
                    Me.ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneCopertura.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneCopertura.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneCopertura.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneCopertura.AutoSizeMode = False
                    Me.ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneCopertura)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1

                    Me.ColonnaDescrizioneFlag1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFlag1.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFlag1.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFlag1.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFlag1.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFlag1.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFlag1.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFlag1.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFlag1.AutoSizeMode = False
                    Me.ColonnaDescrizioneFlag1.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag1)


                ' Note columns are plain text boxes with no format, left-aligned, and sort
                ' alphabetically.
                Case IndiceColonnaTabellaChiamate.NOTE_FLAG1

                    Me.ColonnaNoteFlag1 = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteFlag1.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteFlag1.ValueType = "".GetType()
                    Me.ColonnaNoteFlag1.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteFlag1.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteFlag1.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteFlag1.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteFlag1.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteFlag1.AutoSizeMode = False
                    Me.ColonnaNoteFlag1.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag1)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2

                    Me.ColonnaDescrizioneFlag2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFlag2.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFlag2.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFlag2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFlag2.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFlag2.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFlag2.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFlag2.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFlag2.AutoSizeMode = False
                    Me.ColonnaDescrizioneFlag2.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag2)


                Case IndiceColonnaTabellaChiamate.NOTE_FLAG2

                    Me.ColonnaNoteFlag2 = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteFlag2.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteFlag2.ValueType = "".GetType()
                    Me.ColonnaNoteFlag2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteFlag2.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteFlag2.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteFlag2.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteFlag2.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteFlag2.AutoSizeMode = False
                    Me.ColonnaNoteFlag2.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag2)


                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3

                    Me.ColonnaDescrizioneFlag3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFlag3.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFlag3.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFlag3.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFlag3.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFlag3.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFlag3.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFlag3.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFlag3.AutoSizeMode = False
                    Me.ColonnaDescrizioneFlag3.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag3)


                Case IndiceColonnaTabellaChiamate.NOTE_FLAG3

                    Me.ColonnaNoteFlag3 = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteFlag3.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteFlag3.ValueType = "".GetType()
                    Me.ColonnaNoteFlag3.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteFlag3.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteFlag3.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteFlag3.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteFlag3.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteFlag3.AutoSizeMode = False
                    Me.ColonnaNoteFlag3.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag3)

                ' This is one of the two duration columns, the other being DURATA_LAVORAZIONE.
                ' Both are typed TimeSpan, use FormatoIntervalloBreve and are right-aligned.
                Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE

                    Me.ColonnaMinutiSospensioneTotali = New DataGridViewTextBoxColumn()
                    Me.ColonnaMinutiSospensioneTotali.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' TimeSpan.Zero.GetType() is TimeSpan. The duration format below applies only
                    ' when the cell holds a TimeSpan, for example TimeSpan.FromMinutes(90) for an
                    ' hour and a half; a plain number in the cell is not read as a duration.
                    Me.ColonnaMinutiSospensioneTotali.ValueType = System.TimeSpan.Zero.GetType()
                    Me.ColonnaMinutiSospensioneTotali.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' TimeSpan custom formats need literal characters escaped, so a pattern like
                    ' "hh\:mm" renders 90 minutes as 01:30. Whole days are held apart from hours,
                    ' so 26 hours under "hh\:mm" shows as 02:00 unless the pattern includes "d".
                    Me.ColonnaMinutiSospensioneTotali.DefaultCellStyle.Format = ChiaviRegistro.FormatoIntervalloBreve
                    ' Durations are right-aligned like numbers, so values of different lengths
                    ' line up at the right edge.
                    Me.ColonnaMinutiSospensioneTotali.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaMinutiSospensioneTotali.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaMinutiSospensioneTotali.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaMinutiSospensioneTotali.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaMinutiSospensioneTotali.AutoSizeMode = False
                    Me.ColonnaMinutiSospensioneTotali.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiSospensioneTotali)


                ' The call-type code is held as text, so codes sort alphabetically: "10" comes
                ' before "9".
                Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                    Me.ColonnaCodiceTipoChiamata = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                    Me.ColonnaCodiceTipoChiamata.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaCodiceTipoChiamata.ValueType = "".GetType()
                    Me.ColonnaCodiceTipoChiamata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaCodiceTipoChiamata.DefaultCellStyle.Format = ""
                    Me.ColonnaCodiceTipoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaCodiceTipoChiamata.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaCodiceTipoChiamata.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaCodiceTipoChiamata.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaCodiceTipoChiamata.AutoSizeMode = False
                    Me.ColonnaCodiceTipoChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaCodiceTipoChiamata)


                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA

                    Me.ColonnaDescrizioneTipoChiamata = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoChiamata.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoChiamata.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoChiamata.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoChiamata.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoChiamata.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoChiamata.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoChiamata.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoChiamata)


                Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE

                    Me.ColonnaDataAssegnazioneCorrente = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataAssegnazioneCorrente.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataAssegnazioneCorrente.ValueType = Date.Now.GetType()
                    Me.ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataAssegnazioneCorrente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataAssegnazioneCorrente.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataAssegnazioneCorrente.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataAssegnazioneCorrente.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataAssegnazioneCorrente.AutoSizeMode = False
                    Me.ColonnaDataAssegnazioneCorrente.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataAssegnazioneCorrente)

                ' The object type is shown as plain text in a text-box column rather than in the
                ' image-and-text class used for descriptions.
                Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO

                    Me.ColonnaTipoOggetto = New DataGridViewTextBoxColumn()
                    Me.ColonnaTipoOggetto.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaTipoOggetto.ValueType = "".GetType()
                    Me.ColonnaTipoOggetto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaTipoOggetto.DefaultCellStyle.Format = ""
                    Me.ColonnaTipoOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaTipoOggetto.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaTipoOggetto.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaTipoOggetto.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaTipoOggetto.AutoSizeMode = False
                    Me.ColonnaTipoOggetto.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTipoOggetto)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO

                    Me.ColonnaDescrizioneOggetto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneOggetto.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneOggetto.ValueType = "".GetType()
                    Me.ColonnaDescrizioneOggetto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneOggetto.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneOggetto.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneOggetto.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneOggetto.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneOggetto.AutoSizeMode = False
                    Me.ColonnaDescrizioneOggetto.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOggetto)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO

                    Me.ColonnaDescrizionePostazioneContatto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizionePostazioneContatto.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizionePostazioneContatto.ValueType = "".GetType()
                    Me.ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizionePostazioneContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizionePostazioneContatto.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizionePostazioneContatto.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizionePostazioneContatto.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizionePostazioneContatto.AutoSizeMode = False
                    Me.ColonnaDescrizionePostazioneContatto.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePostazioneContatto)

                ' The alternative contact fields (name, phone, email, address, notes) are all
                ' plain text columns. Phone numbers are strings here, so leading zeros and symbols
                ' are kept.
                Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO

                    Me.ColonnaNomeContattoAlternativo = New DataGridViewTextBoxColumn()
                    Me.ColonnaNomeContattoAlternativo.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNomeContattoAlternativo.ValueType = "".GetType()
                    Me.ColonnaNomeContattoAlternativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNomeContattoAlternativo.DefaultCellStyle.Format = ""
                    Me.ColonnaNomeContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNomeContattoAlternativo.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNomeContattoAlternativo.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNomeContattoAlternativo.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNomeContattoAlternativo.AutoSizeMode = False
                    Me.ColonnaNomeContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNomeContattoAlternativo)


                ' Because the phone number is held as text, a value like 0039... keeps its leading
                ' zeros. Sorting is by character, not by numeric value.
                Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO

                    Me.ColonnaTelefonoContattoAlternativo = New DataGridViewTextBoxColumn()
                    Me.ColonnaTelefonoContattoAlternativo.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaTelefonoContattoAlternativo.ValueType = "".GetType()
                    Me.ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Format = ""
                    Me.ColonnaTelefonoContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaTelefonoContattoAlternativo.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaTelefonoContattoAlternativo.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaTelefonoContattoAlternativo.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaTelefonoContattoAlternativo.AutoSizeMode = False
                    Me.ColonnaTelefonoContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefonoContattoAlternativo)


                Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO

                    Me.ColonnaEMailContattoAlternativo = New DataGridViewTextBoxColumn()
                    Me.ColonnaEMailContattoAlternativo.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaEMailContattoAlternativo.ValueType = "".GetType()
                    Me.ColonnaEMailContattoAlternativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaEMailContattoAlternativo.DefaultCellStyle.Format = ""
                    Me.ColonnaEMailContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaEMailContattoAlternativo.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaEMailContattoAlternativo.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaEMailContattoAlternativo.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaEMailContattoAlternativo.AutoSizeMode = False
                    Me.ColonnaEMailContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaEMailContattoAlternativo)


                Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO

                    Me.ColonnaIndirizzoContattoAlternativo = New DataGridViewTextBoxColumn()
                    Me.ColonnaIndirizzoContattoAlternativo.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaIndirizzoContattoAlternativo.ValueType = "".GetType()
                    Me.ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Format = ""
                    Me.ColonnaIndirizzoContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaIndirizzoContattoAlternativo.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaIndirizzoContattoAlternativo.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaIndirizzoContattoAlternativo.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaIndirizzoContattoAlternativo.AutoSizeMode = False
                    Me.ColonnaIndirizzoContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaIndirizzoContattoAlternativo)

                Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO

                    Me.ColonnaNoteContattoAlternativo = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteContattoAlternativo.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteContattoAlternativo.ValueType = "".GetType()
                    Me.ColonnaNoteContattoAlternativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteContattoAlternativo.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteContattoAlternativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteContattoAlternativo.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteContattoAlternativo.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteContattoAlternativo.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteContattoAlternativo.AutoSizeMode = False
                    Me.ColonnaNoteContattoAlternativo.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteContattoAlternativo)


                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1

                    Me.ColonnaDescrizioneTipoProblema1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoProblema1.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoProblema1.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoProblema1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoProblema1.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoProblema1.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoProblema1.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoProblema1.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoProblema1.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema1)


                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2

                    Me.ColonnaDescrizioneTipoProblema2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoProblema2.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoProblema2.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoProblema2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoProblema2.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoProblema2.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoProblema2.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoProblema2.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoProblema2.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema2)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3

                    Me.ColonnaDescrizioneTipoProblema3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoProblema3.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoProblema3.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoProblema3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoProblema3.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoProblema3.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoProblema3.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoProblema3.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoProblema3.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoProblema3)

                Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA

                    Me.ColonnaTitoloProblema = New DataGridViewTextBoxColumn()
                    Me.ColonnaTitoloProblema.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaTitoloProblema.ValueType = "".GetType()
                    Me.ColonnaTitoloProblema.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaTitoloProblema.DefaultCellStyle.Format = ""
                    Me.ColonnaTitoloProblema.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaTitoloProblema.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaTitoloProblema.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaTitoloProblema.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaTitoloProblema.AutoSizeMode = False
                    Me.ColonnaTitoloProblema.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTitoloProblema)

                Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA

                    Me.ColonnaNoteProblema = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteProblema.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteProblema.ValueType = "".GetType()
                    Me.ColonnaNoteProblema.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteProblema.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteProblema.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteProblema.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteProblema.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteProblema.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteProblema.AutoSizeMode = False
                    Me.ColonnaNoteProblema.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteProblema)


                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1

                    Me.ColonnaDescrizioneTipoGruppoSupporto1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoGruppoSupporto1.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoGruppoSupporto1.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto1)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2

                    Me.ColonnaDescrizioneTipoGruppoSupporto2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoGruppoSupporto2.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoGruppoSupporto2.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto2)

                Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO

                    Me.ColonnaDataAnnullamento = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataAnnullamento.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataAnnullamento.ValueType = Date.Now.GetType()
                    Me.ColonnaDataAnnullamento.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataAnnullamento.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataAnnullamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataAnnullamento.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataAnnullamento.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataAnnullamento.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataAnnullamento.AutoSizeMode = False
                    Me.ColonnaDataAnnullamento.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataAnnullamento)

                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO

                    Me.ColonnaLoginOperatoreAnnullamento = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreAnnullamento.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreAnnullamento.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreAnnullamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreAnnullamento.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreAnnullamento.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreAnnullamento.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreAnnullamento.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreAnnullamento.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreAnnullamento)

                Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE

                    Me.ColonnaDataPrimaLavorazione = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataPrimaLavorazione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataPrimaLavorazione.ValueType = Date.Now.GetType()
                    Me.ColonnaDataPrimaLavorazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataPrimaLavorazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataPrimaLavorazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataPrimaLavorazione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataPrimaLavorazione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataPrimaLavorazione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataPrimaLavorazione.AutoSizeMode = False
                    Me.ColonnaDataPrimaLavorazione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataPrimaLavorazione)

                Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE

                    Me.ColonnaDataLavorazioneCorrente = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataLavorazioneCorrente.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataLavorazioneCorrente.ValueType = Date.Now.GetType()
                    Me.ColonnaDataLavorazioneCorrente.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataLavorazioneCorrente.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataLavorazioneCorrente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataLavorazioneCorrente.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataLavorazioneCorrente.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataLavorazioneCorrente.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataLavorazioneCorrente.AutoSizeMode = False
                    Me.ColonnaDataLavorazioneCorrente.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataLavorazioneCorrente)

                ' The processing duration is typed TimeSpan and right-aligned, matching
                ' DURATA_SOSPENSIONE.
                Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE

                    ' A cell must hold a TimeSpan for the interval format to apply, for example
                    ' TimeSpan.FromHours(2.5) for two and a half hours.
                    Me.ColonnaMinutiLavorazioneTotale = New DataGridViewTextBoxColumn()
                    Me.ColonnaMinutiLavorazioneTotale.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaMinutiLavorazioneTotale.ValueType = System.TimeSpan.Zero.GetType()
                    Me.ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Format = ChiaviRegistro.FormatoIntervalloBreve
                    Me.ColonnaMinutiLavorazioneTotale.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaMinutiLavorazioneTotale.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaMinutiLavorazioneTotale.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaMinutiLavorazioneTotale.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaMinutiLavorazioneTotale.AutoSizeMode = False
                    Me.ColonnaMinutiLavorazioneTotale.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiLavorazioneTotale)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1

                    Me.ColonnaDescrizioneTipoSoluzione1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoSoluzione1.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoSoluzione1.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoSoluzione1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoSoluzione1.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoSoluzione1.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoSoluzione1.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoSoluzione1.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoSoluzione1.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione1)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2

                    Me.ColonnaDescrizioneTipoSoluzione2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoSoluzione2.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoSoluzione2.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoSoluzione2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoSoluzione2.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoSoluzione2.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoSoluzione2.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoSoluzione2.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoSoluzione2.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione2)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3

                    Me.ColonnaDescrizioneTipoSoluzione3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneTipoSoluzione3.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneTipoSoluzione3.ValueType = "".GetType()
                    Me.ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneTipoSoluzione3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneTipoSoluzione3.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneTipoSoluzione3.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneTipoSoluzione3.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneTipoSoluzione3.AutoSizeMode = False
                    Me.ColonnaDescrizioneTipoSoluzione3.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoSoluzione3)

                Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE

                    Me.ColonnaNoteSoluzione = New DataGridViewTextBoxColumn()
                    Me.ColonnaNoteSoluzione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaNoteSoluzione.ValueType = "".GetType()
                    Me.ColonnaNoteSoluzione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaNoteSoluzione.DefaultCellStyle.Format = ""
                    Me.ColonnaNoteSoluzione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaNoteSoluzione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaNoteSoluzione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaNoteSoluzione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaNoteSoluzione.AutoSizeMode = False
                    Me.ColonnaNoteSoluzione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteSoluzione)

                Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE

                    Me.ColonnaDataValutazione = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataValutazione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataValutazione.ValueType = Date.Now.GetType()
                    Me.ColonnaDataValutazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataValutazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataValutazione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataValutazione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataValutazione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataValutazione.AutoSizeMode = False
                    Me.ColonnaDataValutazione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataValutazione)

                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE

                    Me.ColonnaLoginOperatoreValutazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreValutazione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreValutazione.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreValutazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreValutazione.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreValutazione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreValutazione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreValutazione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreValutazione.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreValutazione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreValutazione)

                ' The rating is stored in a Byte, right-aligned with no format.
                Case IndiceColonnaTabellaChiamate.VALUTAZIONE

                    Me.ColonnaValutazione = New DataGridViewTextBoxColumn()
                    Me.ColonnaValutazione.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Byte holds 0 to 255. An edited value outside that range cannot be parsed
                    ' into the cell, and the grid reports it as a data error instead of storing
                    ' it.
                    Me.ColonnaValutazione.ValueType = GetType(System.Byte)
                    Me.ColonnaValutazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaValutazione.DefaultCellStyle.Format = ""
                    Me.ColonnaValutazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaValutazione.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaValutazione.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaValutazione.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaValutazione.AutoSizeMode = False
                    Me.ColonnaValutazione.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaValutazione)

                Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO

                    Me.ColonnaDescrizioneFornitoreSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaDescrizioneFornitoreSupporto.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDescrizioneFornitoreSupporto.ValueType = "".GetType()
                    Me.ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Format = ""
                    Me.ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDescrizioneFornitoreSupporto.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDescrizioneFornitoreSupporto.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDescrizioneFornitoreSupporto.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDescrizioneFornitoreSupporto.AutoSizeMode = False
                    Me.ColonnaDescrizioneFornitoreSupporto.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFornitoreSupporto)

                ' The external call code is free text and sorts alphabetically.
                Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA

                    Me.ColonnaCodiceChiamataEsterna = New DataGridViewTextBoxColumn()
                    Me.ColonnaCodiceChiamataEsterna.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaCodiceChiamataEsterna.ValueType = "".GetType()
                    Me.ColonnaCodiceChiamataEsterna.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaCodiceChiamataEsterna.DefaultCellStyle.Format = ""
                    Me.ColonnaCodiceChiamataEsterna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaCodiceChiamataEsterna.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaCodiceChiamataEsterna.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaCodiceChiamataEsterna.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaCodiceChiamataEsterna.AutoSizeMode = False
                    Me.ColonnaCodiceChiamataEsterna.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaCodiceChiamataEsterna)

                Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA

                    Me.ColonnaDataScadenzaAttività = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataScadenzaAttività.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataScadenzaAttività.ValueType = Date.Now.GetType()
                    Me.ColonnaDataScadenzaAttività.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataScadenzaAttività.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataScadenzaAttività.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataScadenzaAttività.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataScadenzaAttività.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataScadenzaAttività.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataScadenzaAttività.AutoSizeMode = False
                    Me.ColonnaDataScadenzaAttività.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataScadenzaAttività)

                ' The completion percentage is a Byte column, right-aligned, and shows the bare
                ' number.
                Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO

                    Me.ColonnaPercentualeCompletamento = New DataGridViewTextBoxColumn()
                    Me.ColonnaPercentualeCompletamento.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Byte covers the 0 to 100 range of a percentage, with room to spare up to
                    ' 255. Nothing here limits the value to 100.
                    Me.ColonnaPercentualeCompletamento.ValueType = GetType(System.Byte)
                    Me.ColonnaPercentualeCompletamento.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' With an empty format the value is shown bare, so 75 appears as 75 rather
                    ' than 75 %. The header text is the only place where the unit can appear.
                    Me.ColonnaPercentualeCompletamento.DefaultCellStyle.Format = ""
                    Me.ColonnaPercentualeCompletamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.ColonnaPercentualeCompletamento.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaPercentualeCompletamento.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaPercentualeCompletamento.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaPercentualeCompletamento.AutoSizeMode = False
                    Me.ColonnaPercentualeCompletamento.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaPercentualeCompletamento)

                Case IndiceColonnaTabellaChiamate.DATA_MODIFICA

                    Me.ColonnaDataModifica = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataModifica.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataModifica.ValueType = Date.Now.GetType()
                    Me.ColonnaDataModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataModifica.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataModifica.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataModifica.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataModifica.AutoSizeMode = False
                    Me.ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataModifica)

                Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA

                    Me.ColonnaLoginOperatoreModifica = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()

                    Me.ColonnaLoginOperatoreModifica.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaLoginOperatoreModifica.ValueType = "".GetType()
                    Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                    Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaLoginOperatoreModifica.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaLoginOperatoreModifica.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaLoginOperatoreModifica.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaLoginOperatoreModifica.AutoSizeMode = False
                    Me.ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreModifica)


                ' The three limit dates that follow (response, start of processing, fix) are
                ' DateTime columns set up like DATA_APERTURA.
                Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE

                    Me.ColonnaDataResponseLimite = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataResponseLimite.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataResponseLimite.ValueType = Date.Now.GetType()
                    Me.ColonnaDataResponseLimite.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataResponseLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataResponseLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataResponseLimite.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataResponseLimite.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataResponseLimite.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataResponseLimite.AutoSizeMode = False
                    Me.ColonnaDataResponseLimite.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataResponseLimite)


                Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE

                    Me.ColonnaDataStartProcessingLimite = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataStartProcessingLimite.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataStartProcessingLimite.ValueType = Date.Now.GetType()
                    Me.ColonnaDataStartProcessingLimite.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataStartProcessingLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataStartProcessingLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataStartProcessingLimite.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataStartProcessingLimite.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataStartProcessingLimite.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataStartProcessingLimite.AutoSizeMode = False
                    Me.ColonnaDataStartProcessingLimite.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataStartProcessingLimite)


                ' This is the last Case. Any IndiceColonna value without a Case, here or above,
                ' adds no column to the grid.
                Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE

                    Me.ColonnaDataFixLimite = New DataGridViewTextBoxColumn()
                    Me.ColonnaDataFixLimite.Tag = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IndiceColonna
                    Me.ColonnaDataFixLimite.ValueType = Date.Now.GetType()
                    Me.ColonnaDataFixLimite.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Me.ColonnaDataFixLimite.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                    Me.ColonnaDataFixLimite.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Me.ColonnaDataFixLimite.HeaderText = TabellaChiamateAperte.ColonnaPerOrdine(Indice).IntestazioneColonna
                    Me.ColonnaDataFixLimite.Name = UCase(TabellaChiamateAperte.ColonnaPerOrdine(Indice).NomeColonna)
                    Me.ColonnaDataFixLimite.Visible = TabellaChiamateAperte.ColonnaPerOrdine(Indice).SwMostraColonna
                    Me.ColonnaDataFixLimite.AutoSizeMode = False
                    Me.ColonnaDataFixLimite.SortMode = DataGridViewColumnSortMode.Automatic

                    Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataFixLimite)


            End Select


        Next

    End Sub

End Class

' Rebuilds the column layout of the open-calls grid GrigliaDatiVB from the column configuration
' held in TabellaChiamateAperte_internal. The override first empties the grid's columns. It then
' walks every ordinal from PRIMA_COLONNA to ULTIMA_COLONNA, asks the configuration which column
' sits at that position, and appends the matching pre-built column with its value type, font,
' format, alignment, header, name, visibility and sort mode. Grid column order follows the
' configured ordinal order, and each column keeps its IndiceColonna in Tag. Header text, name and
' visibility come from the configuration, while value type, font weight, format string and
' alignment are fixed here for each column kind.
#Region "Imports"
Imports CorreggiCDATIPOPERAZIONELanleRix
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa.ReportChiamate.Tinc500
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.Riservatezza
Imports LanleRix.Interazioni.TendineInterventi
Imports LanleRix.RegistroModificheStato
#End Region

Partial Public Class FormElencoChiamateEreditato300
  Inherits FormElencoChiamateEreditatoGenerico

#Region "Aggiungi testata chiamate APPERTE"
  ''' <summary>
  ''' Overrides the generic form's version to give this form its own set of open-call columns. It
  ''' can be called again after the configuration changes. Each call creates fresh column objects
  ''' and clears the grid first, so repeated calls give the configured layout again instead of
  ''' piling up extra columns. Because every call starts from an empty column set, code that fills
  ''' or formats rows for these columns depends on this having run first.
  ''' </summary>
  Public Overrides Sub AggiungiTestataTabellaChiamateAperte()
    ' One column object is created up front for each column kind this method supports, on every
    ' call. Image-and-text columns are used for descriptions and operator logins, and plain text
    ' box columns for year, call number, contact fields, status, dates, notes and the duration. A
    ' column instance can belong to only one grid once. So each IndiceColonna must occur at most
    ' once in the configuration: a second occurrence would try to add an instance the grid already
    ' holds, which DataGridView rejects with an exception. Instances that no Case reaches are
    ' never added and are dropped when the method returns.
    Dim ColonnaDescrizioneOrganizzazione As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaAnnoRiferimento As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaNumeroChiamata As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneHardware As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaNomeContatto As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaTelefonoContatto As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaEMailContatto As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneContratto As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizionePriorità As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneCopertura As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDataApertura As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaLoginOperatoreApertura As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDataProssimaScadenza As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaStatoChiamata As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneGuasto As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaNoteGuasto As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneGruppoSupporto As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDataAssegnazione As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaLoginOperatoreAssegnazione As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaLoginOperatoreAssegnato As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneOperatoreAssegnato As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDataSospensione As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaLoginOperatoreSospensione As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneSospensione As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaNoteSospensione As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDataChiusura As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaLoginOperatoreChiusura As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneRiparazione As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaNoteRiparazione As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneFlag1 As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaNoteFlag1 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneFlag2 As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaNoteFlag2 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneFlag3 As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaNoteFlag3 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ' Used only by the DURATA_SOSPENSIONE case further down. Despite the variable name, its cells
    ' are typed as TimeSpan and formatted with the interval format, so values placed in this
    ' column must be durations rather than plain minute counts.
    Dim ColonnaMinutiSospensioneTotali As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ' Inside this block .Font is the grid's own font. Every column font below is therefore derived
    ' from whatever font the grid has at the moment of the call. The fonts are set explicitly on
    ' each column's DefaultCellStyle, so changing the grid font afterwards does not restyle these
    ' columns until this method runs again.
    With Me.GrigliaDatiVB
      ' Removes every existing column before rebuilding, so the result depends only on the current
      ' configuration. Without this, a second call would append a full new set next to the old one
      ' and the grid would show every configured column twice.
      .Columns.Clear()
      ' The loop variable is typed as the column-index enum but is used as a position in the
      ' configured order, not as a column kind. Columns are appended in increasing ord, so the
      ' grid's left-to-right order is the configured order. Empty positions leave no gap in the
      ' grid. For example, if the second position is empty, the column configured at the third
      ' position becomes the grid's second column. For this reason grid indices must not be
      ' assumed equal to ord values.
      For ord As IndiceColonnaTabellaChiamate = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA
        ' Positions with no configured entry are skipped without adding any placeholder column.
        If TabellaChiamateAperte_internal.ColonnaPerOrdine(ord) IsNot Nothing Then
          ' The column kind comes from the entry's IndiceColonna, not from ord, so position and
          ' kind are independent and any kind can be placed at any position. An IndiceColonna with
          ' no matching Case below produces no column and raises no error; the entry is silently
          ' left out of the grid.
          Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
            ' Every case follows the same sequence: set Tag, ValueType, font, Format and
            ' Alignment, then header, name, visibility, auto-size and sort mode, and finally add
            ' the column. The properties are applied before Add, so the column enters the grid
            ' fully configured.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
              ' Tag stores the enum value of the column's kind. Code that works with the grid can
              ' then recognise a column by kind, independently of its position, which varies with
              ' the configuration and with skipped entries.
              ColonnaDescrizioneOrganizzazione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ' "".GetType() yields String. The same idiom appears in later cases: New Short(),
              ' New Integer(), New Date() and New TimeSpan(0, 0, 0) give Int16, Int32, DateTime
              ' and TimeSpan. The value type tells the grid what type the cell values of this
              ' column are expected to have when it formats and parses them.
              ColonnaDescrizioneOrganizzazione.ValueType = "".GetType()
              ' FontStyle.Regular is zero, so combining it with Or leaves the grid font's style
              ' unchanged. For example, an Italic grid font gives an Italic column. The cases that
              ' use FontStyle.Bold instead add bold on top, so Italic becomes Bold Italic. A new
              ' Font object is built for each column on every call.
              ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ' An empty format string leaves values displayed with their default conversion to
              ' text. The date columns and the duration column below take their format strings
              ' from ChiaviRegistro_public instead.
              ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
              ' Descriptive text is aligned to the left. The year, call number and suspension
              ' duration columns are aligned to the right so their digits line up.
              ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ' Both the header caption and the name below come from the configuration entry.
              ' Renaming a header is therefore a configuration change and needs no edit to this
              ' code.
              ColonnaDescrizioneOrganizzazione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ' The configured name is converted to upper case before it is stored. For example, a
              ' configured name "abc" becomes the column name "ABC". Any code that compares column
              ' names directly must use the upper-case form.
              ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ' Columns turned off in the configuration are still created and added, only hidden.
              ' They keep their place in the column order, and values can still be stored in them
              ' and read back.
              ColonnaDescrizioneOrganizzazione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ' NotSet lets the column's width follow the grid-level AutoSizeColumnsMode instead
              ' of a per-column rule. Every column built here uses the same setting.
              ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ' Automatic sorting lets the user click the header to sort the rows by this column's
              ' values, and the grid shows the sort glyph itself. Every column built here uses the
              ' same setting.
              ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
              ' Add appends at the end of the column collection, which is why the order of the
              ' loop decides the order of the grid.
              .Columns.Add(ColonnaDescrizioneOrganizzazione)
            ' The reference year and the call number are the two columns built with a bold font
            ' and right alignment. The year is typed as Short (Int16), whose range reaches 32767,
            ' and it has no format string.
            Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
              ColonnaAnnoRiferimento.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaAnnoRiferimento.ValueType = New Short().GetType()
              ColonnaAnnoRiferimento.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Bold)
              ColonnaAnnoRiferimento.DefaultCellStyle.Format = ""
              ColonnaAnnoRiferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
              ColonnaAnnoRiferimento.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaAnnoRiferimento.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaAnnoRiferimento.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaAnnoRiferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaAnnoRiferimento.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaAnnoRiferimento)
            ' The call number is typed as Integer (Int32), with values up to 2147483647. Like the
            ' year, it is bold, right-aligned and unformatted.
            Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
              ColonnaNumeroChiamata.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNumeroChiamata.ValueType = New Integer().GetType()
              ColonnaNumeroChiamata.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Bold)
              ColonnaNumeroChiamata.DefaultCellStyle.Format = ""
              ColonnaNumeroChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
              ColonnaNumeroChiamata.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNumeroChiamata.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNumeroChiamata.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNumeroChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNumeroChiamata.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNumeroChiamata)
            ' Cases whose enum name starts with DEPRECATO_ are handled exactly like the others. A
            ' column is built whenever the configuration lists one of these kinds, and it is left
            ' out only when the configuration omits it.
            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
              ColonnaDescrizioneHardware.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneHardware.ValueType = "".GetType()
              ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
              ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneHardware.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneHardware.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneHardware.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneHardware)
            ' The contact's name, telephone and e-mail use plain text box columns rather than the
            ' image-and-text type. Otherwise they are configured like the other String columns:
            ' regular font, no format, left alignment.
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
              ColonnaNomeContatto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNomeContatto.ValueType = "".GetType()
              ColonnaNomeContatto.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaNomeContatto.DefaultCellStyle.Format = ""
              ColonnaNomeContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaNomeContatto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNomeContatto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNomeContatto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNomeContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNomeContatto.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNomeContatto)
            Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
              ColonnaTelefonoContatto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaTelefonoContatto.ValueType = "".GetType()
              ColonnaTelefonoContatto.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaTelefonoContatto.DefaultCellStyle.Format = ""
              ColonnaTelefonoContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaTelefonoContatto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaTelefonoContatto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaTelefonoContatto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaTelefonoContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaTelefonoContatto.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaTelefonoContatto)
            ' The e-mail column is a plain String text column. The grid does not check or reshape
            ' the text in any way; it only displays what is stored.
            Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
              ColonnaEMailContatto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaEMailContatto.ValueType = "".GetType()
              ColonnaEMailContatto.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaEMailContatto.DefaultCellStyle.Format = ""
              ColonnaEMailContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaEMailContatto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaEMailContatto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaEMailContatto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaEMailContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaEMailContatto.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaEMailContatto)
            ' The first of the DateTime columns. Its Format comes from
            ' ChiaviRegistro_public.FormatoDataOraBreve, and the grid applies that format when it
            ' displays DateTime values. Date columns stay left-aligned, unlike the numeric
            ' columns. The same value type, format and alignment are repeated for the next
            ' deadline, first assignment, suspension and closing dates, so they all display alike.
            Case IndiceColonnaTabellaChiamate.DATA_APERTURA
              ColonnaDataApertura.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDataApertura.ValueType = New Date().GetType()
              ColonnaDataApertura.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDataApertura.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
              ColonnaDataApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDataApertura.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDataApertura.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDataApertura.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDataApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDataApertura.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDataApertura)
            ' The opening operator's login is held in an image-and-text column with String values.
            ' The assignment, assigned-operator and closing logins below follow the same pattern.
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
              ColonnaLoginOperatoreApertura.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaLoginOperatoreApertura.ValueType = "".GetType()
              ColonnaLoginOperatoreApertura.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaLoginOperatoreApertura.DefaultCellStyle.Format = ""
              ColonnaLoginOperatoreApertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaLoginOperatoreApertura.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaLoginOperatoreApertura.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaLoginOperatoreApertura.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaLoginOperatoreApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaLoginOperatoreApertura.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaLoginOperatoreApertura)
            ' The next-deadline column repeats the DateTime setup of the opening date:
            ' FormatoDataOraBreve format, regular font and left alignment.
            Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
              ColonnaDataProssimaScadenza.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDataProssimaScadenza.ValueType = New Date().GetType()
              ColonnaDataProssimaScadenza.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDataProssimaScadenza.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
              ColonnaDataProssimaScadenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDataProssimaScadenza.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDataProssimaScadenza.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDataProssimaScadenza.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDataProssimaScadenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDataProssimaScadenza.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDataProssimaScadenza)
            ' The call status is a plain text box column with String values, not an image-and-text
            ' column like the other descriptive fields.
            Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
              ColonnaStatoChiamata.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaStatoChiamata.ValueType = "".GetType()
              ColonnaStatoChiamata.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaStatoChiamata.DefaultCellStyle.Format = ""
              ColonnaStatoChiamata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaStatoChiamata.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaStatoChiamata.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaStatoChiamata.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaStatoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaStatoChiamata.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaStatoChiamata)
            ' The fault description uses an image-and-text column, while the fault notes in the
            ' next case use a plain text box. The same split between a description and its notes
            ' recurs for suspension, repair and the three flags.
            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO
              ColonnaDescrizioneGuasto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneGuasto.ValueType = "".GetType()
              ColonnaDescrizioneGuasto.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneGuasto.DefaultCellStyle.Format = ""
              ColonnaDescrizioneGuasto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneGuasto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneGuasto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneGuasto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneGuasto.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneGuasto)
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO
              ColonnaNoteGuasto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNoteGuasto.ValueType = "".GetType()
              ColonnaNoteGuasto.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaNoteGuasto.DefaultCellStyle.Format = ""
              ColonnaNoteGuasto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaNoteGuasto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNoteGuasto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNoteGuasto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNoteGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNoteGuasto.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNoteGuasto)
            ' The support group description is an image-and-text String column with regular font
            ' and left alignment.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
              ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneGruppoSupporto.ValueType = "".GetType()
              ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
              ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneGruppoSupporto)
            ' The DATA_PRIMA_ASSEGNAZIONE entry fills the column held in ColonnaDataAssegnazione.
            ' The variable name and the enum name differ, so search by the enum when tracing this
            ' column. It uses the same DateTime type and FormatoDataOraBreve format as the other
            ' date columns.
            Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
              ColonnaDataAssegnazione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDataAssegnazione.ValueType = New Date().GetType()
              ColonnaDataAssegnazione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDataAssegnazione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
              ColonnaDataAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDataAssegnazione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDataAssegnazione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDataAssegnazione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDataAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDataAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDataAssegnazione)
            ' Two separate login columns exist for assignment: the operator recorded under
            ' LOGIN_OPERATORE_ASSEGNAZIONE and the one under LOGIN_OPERATORE_ASSEGNATO in the next
            ' case. Each has its own column instance and Tag, so both can be shown side by side.
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
              ColonnaLoginOperatoreAssegnazione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaLoginOperatoreAssegnazione.ValueType = "".GetType()
              ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Format = ""
              ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaLoginOperatoreAssegnazione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaLoginOperatoreAssegnazione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaLoginOperatoreAssegnazione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaLoginOperatoreAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaLoginOperatoreAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaLoginOperatoreAssegnazione)
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
              ColonnaLoginOperatoreAssegnato.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaLoginOperatoreAssegnato.ValueType = "".GetType()
              ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Format = ""
              ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaLoginOperatoreAssegnato.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaLoginOperatoreAssegnato.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaLoginOperatoreAssegnato.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaLoginOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaLoginOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaLoginOperatoreAssegnato)
            ' The assigned operator's description sits in its own image-and-text column, separate
            ' from that operator's login column above. Both can appear in the grid at once.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
              ColonnaDescrizioneOperatoreAssegnato.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneOperatoreAssegnato.ValueType = "".GetType()
              ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Format = ""
              ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneOperatoreAssegnato.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneOperatoreAssegnato.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneOperatoreAssegnato.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneOperatoreAssegnato)
            ' The suspension date follows the DateTime pattern: FormatoDataOraBreve format, left
            ' alignment and regular font.
            Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
              ColonnaDataSospensione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDataSospensione.ValueType = New Date().GetType()
              ColonnaDataSospensione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDataSospensione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
              ColonnaDataSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDataSospensione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDataSospensione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDataSospensione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDataSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDataSospensione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDataSospensione)
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
              ColonnaLoginOperatoreSospensione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaLoginOperatoreSospensione.ValueType = "".GetType()
              ColonnaLoginOperatoreSospensione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaLoginOperatoreSospensione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
              ColonnaLoginOperatoreSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaLoginOperatoreSospensione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaLoginOperatoreSospensione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaLoginOperatoreSospensione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaLoginOperatoreSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaLoginOperatoreSospensione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaLoginOperatoreSospensione)
            ' The suspension description is an image-and-text String column. The suspension notes
            ' in the next case use a plain text box column.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
              ColonnaDescrizioneSospensione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneSospensione.ValueType = "".GetType()
              ColonnaDescrizioneSospensione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneSospensione.DefaultCellStyle.Format = ""
              ColonnaDescrizioneSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneSospensione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneSospensione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneSospensione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneSospensione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneSospensione)
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE
              ColonnaNoteSospensione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNoteSospensione.ValueType = "".GetType()
              ColonnaNoteSospensione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaNoteSospensione.DefaultCellStyle.Format = ""
              ColonnaNoteSospensione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaNoteSospensione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNoteSospensione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNoteSospensione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNoteSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNoteSospensione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNoteSospensione)
            ' The closing date and closing operator columns are built for this open-calls grid as
            ' well. They appear whenever the configuration lists them, since no case checks the
            ' state of a call.
            Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
              ColonnaDataChiusura.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDataChiusura.ValueType = New Date().GetType()
              ColonnaDataChiusura.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDataChiusura.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
              ColonnaDataChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDataChiusura.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDataChiusura.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDataChiusura.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDataChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDataChiusura.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDataChiusura)
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
              ColonnaLoginOperatoreChiusura.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaLoginOperatoreChiusura.ValueType = "".GetType()
              ColonnaLoginOperatoreChiusura.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaLoginOperatoreChiusura.DefaultCellStyle.Format = ""
              ColonnaLoginOperatoreChiusura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaLoginOperatoreChiusura.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaLoginOperatoreChiusura.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaLoginOperatoreChiusura.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaLoginOperatoreChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaLoginOperatoreChiusura.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaLoginOperatoreChiusura)
            ' The repair description and repair notes both carry the DEPRECATO_ prefix. They are
            ' still built like any other String column whenever they are configured.
            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE
              ColonnaDescrizioneRiparazione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneRiparazione.ValueType = "".GetType()
              ColonnaDescrizioneRiparazione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneRiparazione.DefaultCellStyle.Format = ""
              ColonnaDescrizioneRiparazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneRiparazione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneRiparazione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneRiparazione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneRiparazione)
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE
              ColonnaNoteRiparazione.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNoteRiparazione.ValueType = "".GetType()
              ColonnaNoteRiparazione.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaNoteRiparazione.DefaultCellStyle.Format = ""
              ColonnaNoteRiparazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaNoteRiparazione.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNoteRiparazione.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNoteRiparazione.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNoteRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNoteRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNoteRiparazione)
            ' The contract, priority and coverage descriptions are image-and-text String columns
            ' with regular font and left alignment. The priority variable name ends in an accented
            ' letter, while its enum member DESCRIZIONE_PRIORITA does not.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
              ColonnaDescrizioneContratto.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneContratto.ValueType = "".GetType()
              ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
              ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneContratto.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneContratto.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneContratto.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneContratto)
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
              ColonnaDescrizionePriorità.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizionePriorità.ValueType = "".GetType()
              ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
              ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizionePriorità.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizionePriorità.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizionePriorità.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizionePriorità)
            ' The coverage description follows the same pattern as the contract and priority
            ' columns above.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
              ColonnaDescrizioneCopertura.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneCopertura.ValueType = "".GetType()
              ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
              ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneCopertura.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneCopertura.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneCopertura.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneCopertura)
            ' Three flag pairs follow, each made of a description column and a notes column. The
            ' description uses the image-and-text type and the notes use a plain text box. Each
            ' pair member has its own instance and Tag, so any mix of them can be configured.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
              ColonnaDescrizioneFlag1.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneFlag1.ValueType = "".GetType()
              ColonnaDescrizioneFlag1.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneFlag1.DefaultCellStyle.Format = ""
              ColonnaDescrizioneFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneFlag1.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneFlag1.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneFlag1.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneFlag1.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneFlag1)
            ' The notes for flag 1 are plain String text, left-aligned and unformatted.
            Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
              ColonnaNoteFlag1.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNoteFlag1.ValueType = "".GetType()
              ColonnaNoteFlag1.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaNoteFlag1.DefaultCellStyle.Format = ""
              ColonnaNoteFlag1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaNoteFlag1.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNoteFlag1.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNoteFlag1.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNoteFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNoteFlag1.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNoteFlag1)
            ' The second flag pair repeats the first: an image-and-text description, then a plain
            ' text box for its notes.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
              ColonnaDescrizioneFlag2.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneFlag2.ValueType = "".GetType()
              ColonnaDescrizioneFlag2.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneFlag2.DefaultCellStyle.Format = ""
              ColonnaDescrizioneFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneFlag2.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneFlag2.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneFlag2.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneFlag2.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneFlag2)
            ' The notes for flag 2 are plain String text, left-aligned and unformatted.
            Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
              ColonnaNoteFlag2.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNoteFlag2.ValueType = "".GetType()
              ColonnaNoteFlag2.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaNoteFlag2.DefaultCellStyle.Format = ""
              ColonnaNoteFlag2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaNoteFlag2.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNoteFlag2.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNoteFlag2.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNoteFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNoteFlag2.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNoteFlag2)
            ' The third flag pair repeats the first two.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
              ColonnaDescrizioneFlag3.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaDescrizioneFlag3.ValueType = "".GetType()
              ColonnaDescrizioneFlag3.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaDescrizioneFlag3.DefaultCellStyle.Format = ""
              ColonnaDescrizioneFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaDescrizioneFlag3.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaDescrizioneFlag3.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaDescrizioneFlag3.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaDescrizioneFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaDescrizioneFlag3.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaDescrizioneFlag3)
            ' The notes for flag 3 are plain String text, left-aligned and unformatted.
            Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
              ColonnaNoteFlag3.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ColonnaNoteFlag3.ValueType = "".GetType()
              ColonnaNoteFlag3.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ColonnaNoteFlag3.DefaultCellStyle.Format = ""
              ColonnaNoteFlag3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              ColonnaNoteFlag3.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaNoteFlag3.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaNoteFlag3.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaNoteFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaNoteFlag3.SortMode = DataGridViewColumnSortMode.Automatic
              .Columns.Add(ColonnaNoteFlag3)
            ' The total suspension duration is the only TimeSpan column. It is right-aligned like
            ' the numeric columns and formatted with ChiaviRegistro_public.FormatoIntervalloBreve
            ' rather than the date-time format.
            Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
              ColonnaMinutiSospensioneTotali.Tag = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IndiceColonna
              ' New TimeSpan(0, 0, 0) is a zero duration created only to obtain the TimeSpan type
              ' for ValueType. Its value is never used.
              ColonnaMinutiSospensioneTotali.ValueType = New TimeSpan(0, 0, 0).GetType()
              ColonnaMinutiSospensioneTotali.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
              ' The interval format is applied by the grid when it displays TimeSpan cell values.
              ' The format string must therefore be valid for TimeSpan, not for DateTime.
              ColonnaMinutiSospensioneTotali.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoIntervalloBreve
              ColonnaMinutiSospensioneTotali.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
              ColonnaMinutiSospensioneTotali.HeaderText = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).IntestazioneColonna
              ColonnaMinutiSospensioneTotali.Name = UCase(TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).NomeColonna)
              ColonnaMinutiSospensioneTotali.Visible = TabellaChiamateAperte_internal.ColonnaPerOrdine(ord).SwMostraColonna
              ColonnaMinutiSospensioneTotali.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
              ColonnaMinutiSospensioneTotali.SortMode = DataGridViewColumnSortMode.Automatic
              ' This is the last kind handled. An entry whose IndiceColonna matches none of the
              ' cases above falls through the Select without adding anything, and the loop moves
              ' on to the next position.
              .Columns.Add(ColonnaMinutiSospensioneTotali)
          End Select
        End If
      Next
    End With
  End Sub


#End Region


End Class

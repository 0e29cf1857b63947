' Builds the column set of GrigliaDatiVB for the closed-calls table from the position-ordered
' column definitions held in TabellaChiamateChiuseInterno. The override first gives every column
' field a new instance, then empties the grid, then walks the positions from PRIMA_COLONNA to
' ULTIMA_COLONNA. For each filled position it uses the entry's IndiceColonna to pick one field,
' copies the entry's heading, name and visibility onto it together with a fixed value type, font,
' format and alignment, and appends it to the grid. The grid's left-to-right order therefore
' follows the table's position order, not the order of the Case branches, and only positions
' holding an entry with a matched IndiceColonna yield a column. The column fields belong to the
' class, so after the call each field that was added refers to a column now living in the grid,
' while the others hold detached, unconfigured instances.
Partial Public Class FormElencoChiamateEreditato250
Inherits LanleRix.FormElencoChiamateEreditatoGenerico


#Region "PROPRIETÀ DELLE COLONNE"
    ''' <summary>
    ''' Runs in three phases that must keep their order: fresh column objects, an empty grid, then
    ''' one pass over the table positions. Both TabellaChiamateChiuseInterno and GrigliaDatiVB must
    ''' be assigned before the call, because the method reads them directly. Every call discards the
    ''' whole previous column set, so changing a definition in the table and calling this again
    ''' rebuilds the header from scratch instead of adjusting the columns already shown.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaChiamateChiuse()

        ' Each field gets a new object here, ahead of the loop, because each Case branch
        ' configures whatever object its field holds at that moment. A new instance starts from
        ' the column defaults, so a heading, Visible flag or font set by an earlier build cannot
        ' carry over into this one. A field whose IndiceColonna is never met in the loop keeps
        ' this new instance, which stays unconfigured and outside the grid.
        ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' Text box columns are used for the year, the call number, the contact fields, the dates,
        ' the status and the note fields; each column's cells take their cell class from the
        ' column class chosen here, while the ValueType set later only declares the type of the
        ' values.
        ColonnaAnnoRiferimento = New DataGridViewTextBoxColumn
        ColonnaNumeroChiamata = New DataGridViewTextBoxColumn
        ' Descriptions and logins use the LanleRix.ImageControls column class instead; the field
        ' each object is stored in must be able to hold that class, so moving a column between the
        ' two classes means changing both this line and the field's declared type.
        ColonnaDescrizioneHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' The three contact columns (name, phone, e-mail) are plain text box columns even though
        ' the hardware column just above uses the image-and-text class.
        ColonnaNomeContatto = New DataGridViewTextBoxColumn
        ColonnaTelefonoContatto = New DataGridViewTextBoxColumn
        ColonnaEMailContatto = New DataGridViewTextBoxColumn
        ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' Five date columns are created as text box columns: apertura, prossima scadenza,
        ' assegnazione, sospensione and chiusura; each later receives a Date value type and the
        ' shared date-time format pattern.
        ColonnaDataApertura = New DataGridViewTextBoxColumn
        ColonnaLoginOperatoreApertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDataProssimaScadenza = New DataGridViewTextBoxColumn
        ColonnaStatoChiamata = New DataGridViewTextBoxColumn
        ColonnaDescrizioneGuasto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' Every note column (guasto, sospensione, riparazione and the three flag notes) is a plain
        ' text box column; all of them later get String values, regular font and left alignment.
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
        ColonnaDescrizioneFlag1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaNoteFlag1 = New DataGridViewTextBoxColumn
        ColonnaDescrizioneFlag2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaNoteFlag2 = New DataGridViewTextBoxColumn
        ColonnaDescrizioneFlag3 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaNoteFlag3 = New DataGridViewTextBoxColumn

        'RIMUOVO TUTTE LE EVENTUALI COLONNE OCCULTE
        GrigliaDatiVB.Columns.Clear()


        'Primo ciclo per tabella chiamate
        For IndiceColonna As Integer = TabellaChiamateChiuseInterno.PRIMA_COLONNA To TabellaChiamateChiuseInterno.ULTIMA_COLONNA

            ' ColonnaPerOrdine is indexed by display position, and a position with no definition
            ' returns Nothing and is skipped without error. Skipped positions leave no gap in the
            ' grid: with PRIMA_COLONNA at 1 and definitions only at positions 1, 2 and 4, the grid
            ' receives three columns at indexes 0, 1 and 2, and the definition from position 4
            ' sits at grid index 2. Grid indexes therefore cannot be used as table positions.
            If (TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna) IsNot Nothing) Then

                ' The loop counter IndiceColonna is a position, while the entry's IndiceColonna
                ' member names which column it describes; the Select compares only the latter. An
                ' entry whose value matches no Case adds nothing. If two positions carry the same
                ' value, the same column object reaches Columns.Add twice, and the second Add
                ' throws InvalidOperationException because that column already belongs to the
                ' grid.
                Select Case TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                    ' Organization description: String values, regular font, left aligned, in the
                    ' image-and-text column class. Its Tag receives the same
                    ' IndiceColonnaTabellaChiamate value the Case just matched, so the column
                    ' carries its identity independently of its position in the grid and of its
                    ' Name.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                        'DESCRIZIONE ORGANIZZAZIONE
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' Calling GetType on a new String yields System.String, the same Type that
                        ' GetType(String) gives; only the Type object is kept, not the string
                        ' instance.
                        ColonnaDescrizioneOrganizzazione.ValueType = New String("").GetType
                        ' The Font(Font, FontStyle) constructor makes a copy of the grid's font
                        ' with the given style. FontStyle.Regular is 0, so OR-ing it changes
                        ' nothing: a grid font that is Italic (2) gives 2 Or 0 = 2, still Italic.
                        ' The column keeps this separate Font object in its explicit style, so a
                        ' later change to GrigliaDatiVB.Font does not reach these cells until the
                        ' columns are rebuilt.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ' MiddleLeft, vertically centred and left aligned, is used by every
                        ' text-like column built here; only the year and call-number columns are
                        ' right aligned.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The heading is copied from the definition's IntestazioneColonna as it
                        ' stands now; a later change to that property does not update the header
                        ' until this method runs again.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ' UCase upper-cases the definition's NomeColonna, so a NomeColonna of
                        ' DataApertura becomes DATAAPERTURA; code that looks a column up by Name
                        ' should expect the upper-case form.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ' The column is added whether SwMostraColonna() returns True or False; a
                        ' hidden column stays in GrigliaDatiVB.Columns with its Name and Tag and
                        ' only takes no screen space.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ' NotSet makes the column follow the grid-level AutoSizeColumnsMode, so
                        ' width behaviour for every column built in this method is decided by the
                        ' grid setting rather than per column.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a click on this header sort the rows by the column and
                        ' draw the sort glyph, with no sort handler needed in this method.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Columns.Add appends at the end, so the new column's Index equals the
                        ' number of columns already added in this pass; the order of Add calls,
                        ' driven by the position loop, is the order the user sees.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)


                    ' Reference year: declared as Int16 and drawn bold and right aligned; together
                    ' with the call number it is one of only two bold, right-aligned columns this
                    ' method builds.
                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                        'ANNO RIFERIMENTO CHIAMATA
                        ColonnaAnnoRiferimento.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' New System.Int16() is the zero Short and only its Type is used; Int16
                        ' holds -32,768 to 32,767, which covers any four-digit year.
                        ColonnaAnnoRiferimento.ValueType = New System.Int16().GetType
                        ' Bold is 1 in FontStyle, so OR-ing adds bold to whatever style the grid
                        ' font has: a Regular grid font (0) gives 0 Or 1 = 1, Bold, and an Italic
                        ' one (2) gives 2 Or 1 = 3, bold italic.
                        ColonnaAnnoRiferimento.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Bold)
                        ColonnaAnnoRiferimento.DefaultCellStyle.Format = ""
                        ' MiddleRight puts numbers of different lengths flush on their right edge,
                        ' so 7 and 1234 end at the same x position.
                        ColonnaAnnoRiferimento.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        ColonnaAnnoRiferimento.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaAnnoRiferimento.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaAnnoRiferimento.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaAnnoRiferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAnnoRiferimento.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaAnnoRiferimento)

                    ' Call number: a text box column declared as Int32, bold and right aligned
                    ' like the year.
                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                        'NUMERO CHIAMATA
                        ColonnaNumeroChiamata.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' New Integer() is the zero Int32 and only its Type is kept; the declared
                        ' range reaches 2,147,483,647.
                        ColonnaNumeroChiamata.ValueType = New Integer().GetType
                        ColonnaNumeroChiamata.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Bold)
                        ColonnaNumeroChiamata.DefaultCellStyle.Format = ""
                        ColonnaNumeroChiamata.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroChiamata.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNumeroChiamata.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNumeroChiamata.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNumeroChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNumeroChiamata)

                    ' Entries with DEPRECATO_DESCRIZIONE_HARDWARE still produce a column: the
                    ' branch has no extra condition, so the column appears whenever the table
                    ' places a definition with this value at some position, in the image-and-text
                    ' class with String values.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                        'DESCRIZIONE HARDWARE
                        ColonnaDescrizioneHardware.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneHardware.ValueType = New String("").GetType
                        ColonnaDescrizioneHardware.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardware.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneHardware.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneHardware.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)

                    ' Contact name, phone and e-mail (this and the next two branches) are set up
                    ' identically: text box columns, String values, regular font, left aligned;
                    ' they differ only in the field used and in the heading and name copied from
                    ' the definition.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                        'NOME CONTATTO
                        ColonnaNomeContatto.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNomeContatto.ValueType = New String("").GetType
                        ColonnaNomeContatto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNomeContatto.DefaultCellStyle.Format = ""
                        ColonnaNomeContatto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeContatto.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNomeContatto.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNomeContatto.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNomeContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeContatto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNomeContatto)

                    Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                        'TELEFONO CONTATTO
                        ColonnaTelefonoContatto.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaTelefonoContatto.ValueType = New String("").GetType
                        ColonnaTelefonoContatto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoContatto.DefaultCellStyle.Format = ""
                        ColonnaTelefonoContatto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoContatto.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaTelefonoContatto.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaTelefonoContatto.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaTelefonoContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoContatto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaTelefonoContatto)

                    Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
                        'EMAIL CONTATTO
                        ColonnaEMailContatto.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaEMailContatto.ValueType = New String("").GetType
                        ColonnaEMailContatto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaEMailContatto.DefaultCellStyle.Format = ""
                        ColonnaEMailContatto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaEMailContatto.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaEMailContatto.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaEMailContatto.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaEMailContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEMailContatto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaEMailContatto)

                    ' Opening date: text box column with Date values, regular font, left aligned,
                    ' formatted through ChiaviRegistro_public.FormatoDataOraBreve.
                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                        'DATA APERTURA
                        ColonnaDataApertura.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' New Date() is the default DateTime value; only its Type,
                        ' System.DateTime, is stored as the column's value type.
                        ColonnaDataApertura.ValueType = New Date().GetType
                        ColonnaDataApertura.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' The pattern is read from ChiaviRegistro_public now and copied into the
                        ' style, so a later change there shows only after a rebuild. It applies to
                        ' cells whose value is a DateTime or another formattable type; a cell
                        ' holding a String is drawn as it is, whatever the pattern.
                        ColonnaDataApertura.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataApertura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataApertura.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataApertura.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataApertura.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        'NON PUO ESSERE APPLICATO UN Mode fisso
                        ColonnaDataApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataApertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataApertura)

                    ' Login of the operator who opened the call: image-and-text class, String
                    ' values, regular font, left aligned.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                        'LOGIN OPERATORE APERTURA
                        ColonnaLoginOperatoreApertura.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreApertura.ValueType = New String("").GetType
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreApertura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreApertura.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreApertura.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreApertura.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaLoginOperatoreApertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreApertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreApertura)

                    ' Next deadline: the same Date value type and format pattern as the opening
                    ' date, so both columns render date-times identically.
                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                        'PROSSIMA SCADENZA
                        ColonnaDataProssimaScadenza.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataProssimaScadenza.ValueType = New Date().GetType
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataProssimaScadenza.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataProssimaScadenza.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataProssimaScadenza.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataProssimaScadenza.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        'NON PUO ESSERE APPLICATO UN Mode fisso
                        ColonnaDataProssimaScadenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataProssimaScadenza.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataProssimaScadenza)

                    ' Call status: a text box column declared as String, regular font, left
                    ' aligned.
                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                        'STATO
                        ColonnaStatoChiamata.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaStatoChiamata.ValueType = New String("").GetType
                        ColonnaStatoChiamata.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaStatoChiamata.DefaultCellStyle.Format = ""
                        ColonnaStatoChiamata.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaStatoChiamata.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaStatoChiamata.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaStatoChiamata.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaStatoChiamata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaStatoChiamata.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaStatoChiamata)

                    ' DEPRECATO_DESCRIZIONE_GUASTO and DEPRECATO_NOTE_GUASTO still build their
                    ' columns like any other value: the fault description in the image-and-text
                    ' class, the fault notes in a text box column, both String.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO
                        'DESCRIZIONE GUASTO
                        ColonnaDescrizioneGuasto.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneGuasto.ValueType = New String("").GetType
                        ColonnaDescrizioneGuasto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneGuasto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGuasto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGuasto.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneGuasto.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneGuasto.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGuasto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGuasto)

                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO
                        'NOTE GUASTO
                        ColonnaNoteGuasto.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteGuasto.ValueType = New String("").GetType
                        ColonnaNoteGuasto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteGuasto.DefaultCellStyle.Format = ""
                        ColonnaNoteGuasto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteGuasto.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteGuasto.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteGuasto.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNoteGuasto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteGuasto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteGuasto)

                    ' Support-group description: image-and-text class with String values and
                    ' regular font.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
                        'DESCRIZIONE GRUPPO SUPPORTO
                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = New String("").GetType
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneGruppoSupporto.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

                    ' The enum member tested is DATA_PRIMA_ASSEGNAZIONE while the field is
                    ' ColonnaDataAssegnazione; searching for either name alone will not find both
                    ' ends of this mapping.
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                        'DATA ASSEGNAZIONE
                        ColonnaDataAssegnazione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataAssegnazione.ValueType = New Date().GetType
                        ColonnaDataAssegnazione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDataAssegnazione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataAssegnazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataAssegnazione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataAssegnazione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataAssegnazione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDataAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataAssegnazione)

                    ' Three operator columns follow: the login of who assigned the call, the login
                    ' of the assignee and the assignee's description; all three use the
                    ' image-and-text class with String values and regular font.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
                        'LOGIN OPERATORE ASSEGNAZIONE
                        ColonnaLoginOperatoreAssegnazione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnazione.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAssegnazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnazione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreAssegnazione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreAssegnazione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaLoginOperatoreAssegnazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnazione)

                    ' The assignee's login and description come from two separate definitions, so
                    ' the table can show either, both or neither of them.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                        'LOGIN OPERATORE ASSEGNATO
                        ColonnaLoginOperatoreAssegnato.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreAssegnato.ValueType = New String("").GetType
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreAssegnato.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreAssegnato.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreAssegnato.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreAssegnato.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaLoginOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreAssegnato)

                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                        'DESCRIZIONE OPERATORE ASSEGNATO
                        ColonnaDescrizioneOperatoreAssegnato.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneOperatoreAssegnato.ValueType = New String("").GetType
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOperatoreAssegnato.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOperatoreAssegnato.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneOperatoreAssegnato.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneOperatoreAssegnato.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneOperatoreAssegnato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneOperatoreAssegnato.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperatoreAssegnato)

                    ' Suspension date: Date values with the shared pattern, like the other date
                    ' columns.
                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                        'DATA SOSPENSIONE
                        ColonnaDataSospensione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataSospensione.ValueType = New Date().GetType
                        ColonnaDataSospensione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDataSospensione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataSospensione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataSospensione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataSospensione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataSospensione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        'NON PUO ESSERE APPLICATO UN Mode fisso
                        ColonnaDataSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataSospensione)

                    ' Login of the operator who suspended the call, built in the image-and-text
                    ' class with String values.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                        'LOGIN OPERATORE SOSPENSIONE
                        ColonnaLoginOperatoreSospensione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreSospensione.ValueType = New String("").GetType
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaLoginOperatoreSospensione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreSospensione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreSospensione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreSospensione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        'NON PUO ESSERE APPLICATO UN Mode fisso
                        ColonnaLoginOperatoreSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreSospensione)
                    ' Suspension description, in the image-and-text class with String values; it
                    ' is an independent Case even though no blank line separates it from the
                    ' branch above.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                        'Descrizione SOSPENSIONE
                        ColonnaDescrizioneSospensione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneSospensione.ValueType = New String("").GetType
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSospensione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSospensione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneSospensione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneSospensione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSospensione)

                    ' DEPRECATO_NOTE_SOSPENSIONE builds a text box column with String values
                    ' whenever a position carries it.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE
                        'NOTE SOSPENSIONE
                        ColonnaNoteSospensione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteSospensione.ValueType = New String("").GetType
                        ColonnaNoteSospensione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteSospensione.DefaultCellStyle.Format = ""
                        ColonnaNoteSospensione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteSospensione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteSospensione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteSospensione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNoteSospensione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteSospensione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteSospensione)

                    ' Closing date: Date values formatted with
                    ' ChiaviRegistro_public.FormatoDataOraBreve, regular font, left aligned.
                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                        'DATA CHIUSURA
                        ColonnaDataChiusura.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDataChiusura.ValueType = New Date().GetType
                        ColonnaDataChiusura.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDataChiusura.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataChiusura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataChiusura.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDataChiusura.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDataChiusura.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        'NON PUO ESSERE APPLICATO UN Mode fisso
                        ColonnaDataChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataChiusura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDataChiusura)

                    ' Login of the operator who closed the call, in the image-and-text class with
                    ' String values.
                    Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                        'LOGIN OPERATORE CHIUSURA
                        ColonnaLoginOperatoreChiusura.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaLoginOperatoreChiusura.ValueType = New String("").GetType
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreChiusura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreChiusura.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaLoginOperatoreChiusura.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaLoginOperatoreChiusura.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaLoginOperatoreChiusura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreChiusura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreChiusura)

                    ' Repair description and repair notes (this and the next branch) are matched
                    ' on DEPRECATO_ members but built like any other once matched: the description
                    ' in the image-and-text class, the notes in a text box column.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE
                        'DESCRIZIONE RIPARAZIONE
                        ColonnaDescrizioneRiparazione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneRiparazione.ValueType = New String("").GetType
                        ColonnaDescrizioneRiparazione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneRiparazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRiparazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRiparazione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneRiparazione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneRiparazione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRiparazione)

                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE
                        'NOTE RIPARAZIONE
                        ColonnaNoteRiparazione.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteRiparazione.ValueType = New String("").GetType
                        ColonnaNoteRiparazione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteRiparazione.DefaultCellStyle.Format = ""
                        ColonnaNoteRiparazione.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteRiparazione.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteRiparazione.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteRiparazione.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNoteRiparazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteRiparazione.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteRiparazione)

                    ' The Case order here differs from the order in which the fields were created
                    ' and from the grid order; neither order matters, because only the position
                    ' loop decides where a column lands.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                        'DESCRIZIONE Contratto
                        ColonnaDescrizioneContratto.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneContratto.ValueType = New String("").GetType
                        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneContratto.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneContratto.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

                    ' The enum member is DESCRIZIONE_PRIORITA without the accent, while the field
                    ' name ColonnaDescrizionePriorità carries it; VB identifiers accept the
                    ' accented letter, so both names are used exactly as written.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                        'DESCRIZIONE PRIORITÀ
                        ColonnaDescrizionePriorità.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizionePriorità.ValueType = New String("").GetType
                        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizionePriorità.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizionePriorità.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

                    ' Coverage description: image-and-text class with String values and regular
                    ' font.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                        'DESCRIZIONE Copertura
                        ColonnaDescrizioneCopertura.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneCopertura.ValueType = New String("").GetType
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneCopertura.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneCopertura.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

                    ' The three flags each get a pair of columns: a description in the
                    ' image-and-text class and a note in a text box column, all String, regular
                    ' font, left aligned. The two halves of a pair are separate Cases, so a table
                    ' can show a flag's description without its note or the reverse.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                        'DESCRIZIONE FLAG1
                        ColonnaDescrizioneFlag1.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneFlag1.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag1.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneFlag1.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1)

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                        'NOTE FLAG1
                        ColonnaNoteFlag1.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteFlag1.ValueType = New String("").GetType
                        ColonnaNoteFlag1.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag1.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteFlag1.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteFlag1.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNoteFlag1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1)

                    ' Second flag pair, set up exactly like the first.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                        'DESCRIZIONE FLAG2
                        ColonnaDescrizioneFlag2.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneFlag2.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag2.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneFlag2.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2)

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                        'NOTE FLAG2
                        ColonnaNoteFlag2.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteFlag2.ValueType = New String("").GetType
                        ColonnaNoteFlag2.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag2.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteFlag2.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteFlag2.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNoteFlag2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2)

                    ' Third flag pair; its note branch below is the last Case of the Select.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                        'DESCRIZIONE FLAG3
                        ColonnaDescrizioneFlag3.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaDescrizioneFlag3.ValueType = New String("").GetType
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag3.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaDescrizioneFlag3.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaDescrizioneFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3.SortMode = DataGridViewColumnSortMode.Automatic
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3)

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                        'NOTE FLAG3
                        ColonnaNoteFlag3.Tag = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ColonnaNoteFlag3.ValueType = New String("").GetType
                        ColonnaNoteFlag3.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag3.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3.HeaderText = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ColonnaNoteFlag3.Name = UCase(TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ColonnaNoteFlag3.Visible = TabellaChiamateChiuseInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna()
                        ColonnaNoteFlag3.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3.SortMode = DataGridViewColumnSortMode.Automatic
                        ' After this last branch the loop moves on; when it ends, GrigliaDatiVB
                        ' holds one column per filled position whose IndiceColonna matched a Case,
                        ' in position order.
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3)

                End Select
            End If
        Next IndiceColonna

    End Sub
#End Region

End Class

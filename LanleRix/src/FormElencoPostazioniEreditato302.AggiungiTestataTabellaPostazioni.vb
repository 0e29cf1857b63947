' Rebuilds the columns of the GrigliaDatiVB grid from the column layout kept in
' TabellaPostazioniInterno, as the override of AggiungiTestataTabellaPostazioni declared in
' FormElencoPostazioniEreditatoGenerico. The method re-creates the twenty-seven column fields and
' clears the grid. It then walks the layout's order positions from PRIMA_COLONNA to
' ULTIMA_COLONNA. For each occupied position it picks the field whose enum value equals the
' entry's IndiceColonna, configures it and appends it, so the grid's column order is the layout's
' order. All twenty-seven branches apply the same ten settings, taking heading, name and
' visibility from the layout entry and fixing the rest. The fields outlive the call: afterwards
' each one refers to the instance this call created, whether or not it reached the grid.
Partial Public Class FormElencoPostazioniEreditato302
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' The steps run in a fixed order: the fields are renewed first, the grid is emptied next, and
    ''' only then are columns appended. As a result the finished grid holds exactly the columns
    ''' added in this pass, in the order of the positions they occupy. Calling the method again
    ''' discards the current columns, together with any user changes to them such as widths,
    ''' reordering or the sorted column, and builds them again from the layout. The loop limits
    ''' PRIMA_COLONNA and ULTIMA_COLONNA are evaluated once, when the For starts.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaPostazioni()

        ' New instances are created on every call, before the loop, because every branch below
        ' works on these fields. Fresh columns carry nothing over from the previous build, such as
        ' width, display index or sort glyph. A column whose IndiceColonna is not in the order is
        ' still created here but never added to the grid. The seven description columns of the
        ' location hierarchy use the LanleRix.ImageControls image-and-text column type.
        ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizioneArea = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizioneSito = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizioneBuilding = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizionePiano = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizioneRoom = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizionePostazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ' The login, modification-date, e-mail, telephone, domain-user and note fields use the
        ' standard text box column, so their cells hold text only. The order of these New
        ' statements has no effect on the grid, because columns enter it only through the Add
        ' calls inside the loop.
        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn()
        ColonnaDataModifica = New DataGridViewTextBoxColumn()
        ColonnaEMail = New DataGridViewTextBoxColumn()
        ColonnaTelefono = New DataGridViewTextBoxColumn()
        ColonnaUtenteDominio = New DataGridViewTextBoxColumn()
        ColonnaNotePostazione = New DataGridViewTextBoxColumn()
        ColonnaTelefono2 = New DataGridViewTextBoxColumn()
        ColonnaTelefonoAbitazione = New DataGridViewTextBoxColumn()
        ColonnaTelefonoAbitazione2 = New DataGridViewTextBoxColumn()
        ColonnaTelefonoMobile = New DataGridViewTextBoxColumn()
        ColonnaTelefonoFax = New DataGridViewTextBoxColumn()
        ' Like the seven location columns, the three cost-centre description columns use the
        ' image-and-text type, while the other data in the grid sits in text box columns.
        ColonnaDescrizioneCentroCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizioneCentroSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaDescrizioneCentroSubSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ' Each flag description column uses the image-and-text type and is paired with a note
        ' column of the plain text type. Each member of a pair has its own case, so a layout may
        ' show a flag's description without its note, or the note without the description.
        ColonnaDescrizioneFlag1Postazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaNoteFlag1Postazione = New DataGridViewTextBoxColumn()
        ColonnaDescrizioneFlag2Postazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaNoteFlag2Postazione = New DataGridViewTextBoxColumn()
        ColonnaDescrizioneFlag3Postazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
        ColonnaNoteFlag3Postazione = New DataGridViewTextBoxColumn()

        'Svuoto le colonne della GrigliaDati
        Me.GrigliaDatiVB.Columns.Clear()

        '----
        'Colonne
        '----

        'PER OGNI COLONNA DELLA TABELLA INTERNA CONTROLLA QUALE E' E POI AGGIUNGE (IN ORDINE) ALLA GRIGLIA DATI 
        For indcolonne As IndiceColonnaTabellaPostazioni = TabellaPostazioniInterno.PRIMA_COLONNA To TabellaPostazioniInterno.ULTIMA_COLONNA

            'Se c'è una colonna nella posizione
            If Me.TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne) IsNot Nothing Then

                ' The column is chosen by IndiceColonna, not by position, so the layout can place
                ' any column anywhere. For example, if the first position holds TELEFONO, the
                ' second is Nothing and the third holds DESCRIZIONE_SITO, the grid gets TELEFONO
                ' at index 0 and DESCRIZIONE_SITO at index 1, with no gap. There is no Case Else,
                ' so an index that matches none of the twenty-seven cases adds nothing. If two
                ' positions carried the same index, the second Add would receive a column already
                ' in the grid, and DataGridView rejects that with an InvalidOperationException.
                Select Case TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna



                    'Colonna "DESCRIZIONE ORGANIZZAZIONE"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE

                        'Impostazione della colonna
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The Tag set just above stores the enum value, so this column can be
                        ' recognised by its meaning whatever its position or heading. ValueType is
                        ' String, the type of an empty string literal, so the column treats its
                        ' cell values and edited input as text.
                        ColonnaDescrizioneOrganizzazione.ValueType = "".GetType()
                        ' FontStyle.Regular is zero, so the Or leaves the grid's current style
                        ' unchanged: a Bold grid font (1) gives 1 Or 0 = 1, still Bold. The new
                        ' Font copies family and size from the grid font as it is now. Because the
                        ' column carries its own font, a later change to the grid's font does not
                        ' reach these cells.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' An empty Format applies no format string, so each cell shows its value's
                        ' plain text conversion.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ' Cell content is centred vertically and placed against the left edge; the
                        ' same alignment is set in every branch.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The heading text comes from the layout entry, so its wording is decided
                        ' by the layout and not by anything fixed in this method.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The name is the layout's NomeColonna in upper case, so an entry named
                        ' Organizzazione produces ORGANIZZAZIONE. Any code that compares column
                        ' names has to expect the upper-case form.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' A column with SwMostraColonna False is still added. It keeps its place
                        ' in the column order and its cells, and it can be shown later by setting
                        ' Visible without rebuilding the grid.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode instead of
                        ' applying a sizing rule of its own.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a click on the header sort the rows by this column and
                        ' show the sort glyph. Every branch sets this mode, so every column built
                        ' here can be sorted.
                        ColonnaDescrizioneOrganizzazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

                    'Colonna "DESCRIZIONE AREA"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA

                        'Impostazione della colonna
                        ColonnaDescrizioneArea.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The area branch uses the same ten settings as the organisation branch
                        ' and differs only in the field and in the enum value stored in Tag.
                        ' Although it is an image-and-text column, its value type is String as
                        ' well.
                        ColonnaDescrizioneArea.ValueType = "".GetType()
                        ColonnaDescrizioneArea.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneArea.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneArea.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizioneArea.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' Visibility is read from each entry separately, so hiding one level of
                        ' the location hierarchy leaves the levels above and below it unaffected.
                        ColonnaDescrizioneArea.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneArea.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneArea.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)

                    'Colonna "DESCRIZIONE SITO"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO

                        'Impostazione della colonna
                        ColonnaDescrizioneSito.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ColonnaDescrizioneSito.ValueType = "".GetType()
                        ' A separate Font is created for each column on each call. It reflects the
                        ' grid's font at the moment this method runs, so a font change made before
                        ' the next rebuild is picked up only by that rebuild.
                        ColonnaDescrizioneSito.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSito.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSito.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' For example, a NomeColonna of Sito becomes SITO.
                        ColonnaDescrizioneSito.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaDescrizioneSito.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneSito.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSito.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)

                    'Colonna "DESCRIZIONE BUILDING"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING

                        'Impostazione della colonna
                        ColonnaDescrizioneBuilding.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ColonnaDescrizioneBuilding.ValueType = "".GetType()
                        ' The building column shares the description settings: String value,
                        ' left-middle alignment and the grid's own font style.
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuilding.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The name is taken from the layout entry, not from the field or the enum
                        ' member, so renaming in the layout changes the grid name without touching
                        ' this code.
                        ColonnaDescrizioneBuilding.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaDescrizioneBuilding.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneBuilding.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ' Setting the sort mode here, before Add, means the column can be sorted
                        ' from the moment it enters the grid.
                        ColonnaDescrizioneBuilding.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)

                    'Colonna "DESCRIZIONE PIANO"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO

                        'Impostazione della colonna
                        ColonnaDescrizionePiano.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ColonnaDescrizionePiano.ValueType = "".GetType()
                        ' The floor column gets its font in the same way; with a grid font that is
                        ' Italic (2), 2 Or 0 = 2 keeps the cells Italic.
                        ColonnaDescrizionePiano.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePiano.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The floor heading comes only from IntestazioneColonna; if the entry
                        ' supplies an empty heading, the header cell stays blank.
                        ColonnaDescrizionePiano.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizionePiano.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaDescrizionePiano.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizionePiano.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePiano.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)

                    'Colonna "DESCRIZIONE ROOM"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM

                        'Impostazione della colonna
                        ColonnaDescrizioneRoom.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' As in every other branch, the entry is fetched again through
                        ' ColonnaPerOrdine for each property, so all ten settings come from the
                        ' same position, indcolonne.
                        ColonnaDescrizioneRoom.ValueType = "".GetType()
                        ColonnaDescrizioneRoom.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoom.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizioneRoom.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' A hidden room column still counts among the grid's columns, so column
                        ' indexes that follow it are shifted by one whether or not it is shown.
                        ColonnaDescrizioneRoom.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneRoom.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoom.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)
                

                    'Colonna "DESCRIZIONE POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaDescrizionePostazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The workstation description is the last of the seven location columns.
                        ' The layout decides where it appears, which need not be next to the other
                        ' location levels.
                        ColonnaDescrizionePostazione.ValueType = "".GetType()
                        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizionePostazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' The visibility of the workstation description is set from
                        ' SwMostraColonna like every other column, so the layout can hide even
                        ' this column.
                        ColonnaDescrizionePostazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizionePostazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)

                    'Colonna "LOGIN OPERATORE MODIFICA"
                    Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA

                        'Impostazione della colonna
                        ColonnaLoginOperatoreModifica.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' This is the first of the text box branches. Apart from the column class,
                        ' its ten settings are identical to those of the image-and-text branches.
                        ColonnaLoginOperatoreModifica.ValueType = "".GetType()
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' Visibility for the login of the last modifying operator is taken from
                        ' the layout in the same way as for the location columns.
                        ColonnaLoginOperatoreModifica.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaLoginOperatoreModifica.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)

                    'Colonna "DATA MODIFICA"
                    Case IndiceColonnaTabellaPostazioni.DATA_MODIFICA

                        'Impostazione della colonna
                        ColonnaDataModifica.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The modification-date column also declares String and an empty Format,
                        ' so no date format is applied here. When its cells hold strings,
                        ' automatic sorting orders them as text, character by character, so "10"
                        ' sorts before "2".
                        ColonnaDataModifica.ValueType = "".GetType()
                        ColonnaDataModifica.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDataModifica.DefaultCellStyle.Format = ""
                        ColonnaDataModifica.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataModifica.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The name is upper-cased like the others, for example Datamodifica
                        ' becomes DATAMODIFICA.
                        ColonnaDataModifica.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaDataModifica.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDataModifica.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDataModifica)

                    'Colonna "TELEFONO"
                    Case IndiceColonnaTabellaPostazioni.TELEFONO

                        'Impostazione della colonna
                        ColonnaTelefono.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The order of the Case clauses does not affect the grid. TELEFONO is
                        ' tested here before EMAIL even though the e-mail field is created first,
                        ' because the grid follows only the layout positions.
                        ColonnaTelefono.ValueType = "".GetType()
                        ColonnaTelefono.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefono.DefaultCellStyle.Format = ""
                        ColonnaTelefono.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefono.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaTelefono.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' A telephone column hidden by the layout still exists in the grid, so its
                        ' cells can receive values like those of visible columns.
                        ColonnaTelefono.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaTelefono.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefono.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefono)

                    'Colonna "E-MAIL"
                    Case IndiceColonnaTabellaPostazioni.EMAIL

                        'Impostazione della colonna
                        ColonnaEMail.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The e-mail column follows the common text settings with no dedicated
                        ' formatting, so addresses appear exactly as stored in the cell.
                        ColonnaEMail.ValueType = "".GetType()
                        ColonnaEMail.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaEMail.DefaultCellStyle.Format = ""
                        ColonnaEMail.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaEMail.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The e-mail column's name is taken from NomeColonna like every other
                        ' column; only its upper-casing is applied.
                        ColonnaEMail.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaEMail.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaEMail.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEMail.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaEMail)

                    'Colonna "UTENTE DOMINIO"
                    Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO

                        'Impostazione della colonna
                        ColonnaUtenteDominio.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The domain-user column is a plain text box column with the same String
                        ' value type and empty Format as the other text columns.
                        ColonnaUtenteDominio.ValueType = "".GetType()
                        ColonnaUtenteDominio.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaUtenteDominio.DefaultCellStyle.Format = ""
                        ColonnaUtenteDominio.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaUtenteDominio.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The heading for the domain user comes from the layout entry, like every
                        ' other heading built in this method.
                        ColonnaUtenteDominio.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaUtenteDominio.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaUtenteDominio.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUtenteDominio.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaUtenteDominio)

                    'Colonna "NOTE POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaNotePostazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The note column gets the same settings as the short text columns. No
                        ' WrapMode is set here, so wrapping of long notes follows the grid's
                        ' default cell style.
                        ColonnaNotePostazione.ValueType = "".GetType()
                        ColonnaNotePostazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNotePostazione.DefaultCellStyle.Format = ""
                        ColonnaNotePostazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNotePostazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaNotePostazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaNotePostazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ' NotSet leaves the width of a possibly long note column to the grid-wide
                        ' auto-size mode, the same as for every other column.
                        ColonnaNotePostazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNotePostazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaNotePostazione)

                    'Colonna "TELEFONO2"
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_2

                        'Impostazione della colonna
                        ColonnaTelefono2.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' TELEFONO_2 has its own field and case, separate from TELEFONO. Either of
                        ' the two can appear at any position, and each can appear without the
                        ' other.
                        ColonnaTelefono2.ValueType = "".GetType()
                        ColonnaTelefono2.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefono2.DefaultCellStyle.Format = ""
                        ColonnaTelefono2.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefono2.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaTelefono2.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' Visibility for the second telephone number is independent of the first
                        ' telephone column's flag.
                        ColonnaTelefono2.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaTelefono2.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefono2.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefono2)

                    'Colonna "TELEFONO_ABITAZIONE"
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE

                        'Impostazione della colonna
                        ColonnaTelefonoAbitazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The home telephone column uses the same text settings as the other
                        ' telephone columns, and its value type is String as well.
                        ColonnaTelefonoAbitazione.ValueType = "".GetType()
                        ColonnaTelefonoAbitazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoAbitazione.DefaultCellStyle.Format = ""
                        ColonnaTelefonoAbitazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The heading text for the home telephone column comes from the layout
                        ' entry.
                        ColonnaTelefonoAbitazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaTelefonoAbitazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaTelefonoAbitazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaTelefonoAbitazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoAbitazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoAbitazione)

                    'Colonna "TELEFONO_ABITAZIONE_2"
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2

                        'Impostazione della colonna
                        ColonnaTelefonoAbitazione2.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' TELEFONO_ABITAZIONE_2 is handled separately from TELEFONO_ABITAZIONE,
                        ' with its own field, Tag value and layout entry.
                        ColonnaTelefonoAbitazione2.ValueType = "".GetType()
                        ColonnaTelefonoAbitazione2.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoAbitazione2.DefaultCellStyle.Format = ""
                        ColonnaTelefonoAbitazione2.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoAbitazione2.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaTelefonoAbitazione2.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' Hiding the second home number does not affect the first, because each
                        ' entry carries its own SwMostraColonna.
                        ColonnaTelefonoAbitazione2.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaTelefonoAbitazione2.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoAbitazione2.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoAbitazione2)

                    'Colonna "TELEFONO_MOBILE"
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE

                        'Impostazione della colonna
                        ColonnaTelefonoMobile.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The mobile telephone column uses the common text settings: String value,
                        ' no format string, left-middle alignment.
                        ColonnaTelefonoMobile.ValueType = "".GetType()
                        ColonnaTelefonoMobile.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoMobile.DefaultCellStyle.Format = ""
                        ColonnaTelefonoMobile.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoMobile.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The name is upper-cased, for example Telefonomobile becomes
                        ' TELEFONOMOBILE.
                        ColonnaTelefonoMobile.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaTelefonoMobile.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaTelefonoMobile.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoMobile.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoMobile)

                    'Colonna "TELEFONO_FAX"
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX

                        'Impostazione della colonna
                        ColonnaTelefonoFax.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The fax column uses the same settings as the other telephone text
                        ' columns.
                        ColonnaTelefonoFax.ValueType = "".GetType()
                        ColonnaTelefonoFax.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoFax.DefaultCellStyle.Format = ""
                        ColonnaTelefonoFax.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoFax.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaTelefonoFax.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaTelefonoFax.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaTelefonoFax.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ' Like every column built here, the fax column sorts automatically when
                        ' its header is clicked.
                        ColonnaTelefonoFax.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoFax)

                    'Colonna "DESCRIZIONE CENTRO COSTO"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO

                        'Impostazione della colonna
                        ColonnaDescrizioneCentroCosto.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The cost-centre description returns to the image-and-text column type.
                        ' Its settings are otherwise the same as for the text columns, including
                        ' the String value type.
                        ColonnaDescrizioneCentroCosto.ValueType = "".GetType()
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroCosto.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizioneCentroCosto.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' Each of the three cost-centre levels has its own visibility flag, so a
                        ' layout can show only the top level.
                        ColonnaDescrizioneCentroCosto.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneCentroCosto.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroCosto.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)

                    'Colonna "DESCRIZIONE CENTRO SUB-COSTO"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO

                        'Impostazione della colonna
                        ColonnaDescrizioneCentroSubCosto.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The sub cost-centre has its own case and field, so its position in the
                        ' grid is independent of the top-level cost-centre column.
                        ColonnaDescrizioneCentroSubCosto.ValueType = "".GetType()
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubCosto.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The name is upper-cased, for example Centrosubcosto becomes
                        ' CENTROSUBCOSTO.
                        ColonnaDescrizioneCentroSubCosto.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaDescrizioneCentroSubCosto.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneCentroSubCosto.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubCosto.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)

                    'Colonna "DESCRIZIONE CENTRO SUB-SUB-COSTO"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

                        'Impostazione della colonna
                        ColonnaDescrizioneCentroSubSubCosto.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The third cost-centre level is configured exactly like the first two,
                        ' using the image-and-text column with a String value type.
                        ColonnaDescrizioneCentroSubSubCosto.ValueType = "".GetType()
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubSubCosto.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizioneCentroSubSubCosto.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' The visibility of the third cost-centre level depends only on its own
                        ' layout entry.
                        ColonnaDescrizioneCentroSubSubCosto.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubSubCosto.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)

                    'Colonna "DESCRIZIONE FLAG1 POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaDescrizioneFlag1Postazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The first flag description is an image-and-text column; its note column
                        ' is built in the next case.
                        ColonnaDescrizioneFlag1Postazione.ValueType = "".GetType()
                        ColonnaDescrizioneFlag1Postazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag1Postazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1Postazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1Postazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizioneFlag1Postazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' Showing or hiding the flag description does not change the state of its
                        ' note column, which has a separate entry.
                        ColonnaDescrizioneFlag1Postazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneFlag1Postazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1Postazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Postazione)

                    'Colonna "NOTE FLAG1 POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaNoteFlag1Postazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The first flag's note is a plain text box column with the shared text
                        ' settings.
                        ColonnaNoteFlag1Postazione.ValueType = "".GetType()
                        ColonnaNoteFlag1Postazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag1Postazione.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1Postazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ' The heading of the note is taken from its own layout entry, separate
                        ' from the flag description's heading.
                        ColonnaNoteFlag1Postazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaNoteFlag1Postazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaNoteFlag1Postazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaNoteFlag1Postazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1Postazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Postazione)

                    'Colonna "DESCRIZIONE FLAG2 POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaDescrizioneFlag2Postazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The second flag description repeats the first flag's image-and-text
                        ' setup with its own field and Tag value.
                        ColonnaDescrizioneFlag2Postazione.ValueType = "".GetType()
                        ColonnaDescrizioneFlag2Postazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag2Postazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2Postazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2Postazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ' The name is upper-cased, for example Descrizioneflag2 becomes
                        ' DESCRIZIONEFLAG2.
                        ColonnaDescrizioneFlag2Postazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaDescrizioneFlag2Postazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneFlag2Postazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2Postazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Postazione)

                    'Colonna "NOTE FLAG2 POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaNoteFlag2Postazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The second flag's note uses the text box column and the common String
                        ' value type.
                        ColonnaNoteFlag2Postazione.ValueType = "".GetType()
                        ColonnaNoteFlag2Postazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag2Postazione.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2Postazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2Postazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaNoteFlag2Postazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' Visibility for this note comes only from its own entry.
                        ColonnaNoteFlag2Postazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaNoteFlag2Postazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2Postazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Postazione)

                    'Colonna "DESCRIZIONE FLAG3 POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaDescrizioneFlag3Postazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' The third flag description uses the same image-and-text setup as the
                        ' first two flag descriptions.
                        ColonnaDescrizioneFlag3Postazione.ValueType = "".GetType()
                        ColonnaDescrizioneFlag3Postazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag3Postazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3Postazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3Postazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaDescrizioneFlag3Postazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ' A hidden third flag description still occupies its place in the grid's
                        ' column order.
                        ColonnaDescrizioneFlag3Postazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaDescrizioneFlag3Postazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3Postazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Postazione)

                    'Colonna "NOTE FLAG3 POSTAZIONE"
                    Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE

                        'Impostazione della colonna
                        ColonnaNoteFlag3Postazione.Tag = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IndiceColonna
                        ' This is the last case. A position whose index is none of the
                        ' twenty-seven listed falls through the Select without adding anything.
                        ColonnaNoteFlag3Postazione.ValueType = "".GetType()
                        ColonnaNoteFlag3Postazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag3Postazione.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3Postazione.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3Postazione.HeaderText = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).IntestazioneColonna
                        ColonnaNoteFlag3Postazione.Name = UCase(TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).NomeColonna)
                        ColonnaNoteFlag3Postazione.Visible = TabellaPostazioniInterno.ColonnaPerOrdine(indcolonne).SwMostraColonna
                        ColonnaNoteFlag3Postazione.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                        ' After this Add, the loop moves on to the next layout position; the
                        ' method ends once ULTIMA_COLONNA has been handled.
                        ColonnaNoteFlag3Postazione.SortMode = Windows.Forms.DataGridViewColumnSortMode.Automatic

                        'Inserimento della colonna
                        Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Postazione)

                End Select
            End If
        Next indcolonne

    End Sub

End Class

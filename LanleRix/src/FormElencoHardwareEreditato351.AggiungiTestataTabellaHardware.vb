' Rebuilds the columns of GrigliaDatiVB from the column table TabellaHardware_internal, overriding
' the base form's AggiungiTestataTabellaHardware. The grid is emptied first. ColonnaPerOrdine is
' then walked in position order, and each non-empty entry's IndiceColonna selects one Case that
' creates a column, stores it in its own form field and appends it to the grid, so an entry's
' position in the table becomes the column's position in the grid. The entry supplies the header
' text, Name and visibility, while each Case fixes the cell type, value type, font, format and
' alignment. When ConfigurazioneLanleRix_internal equals SMALLBUSINESS, eight of the columns are
' hidden whatever the table says, and a failing Columns.Add is swallowed so the remaining entries
' are still processed.
Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico


#Region "Metodi"

  'Questo metodo esiste per permettere l'aggiunta , in ogni form che eredita questa , delle proprie colonne
  Public Overrides Sub AggiungiTestataTabellaHardware()

    ' Rebuilds every grid column from the column table. Clearing first means a repeated call
    ' replaces the columns instead of appending a second set. A Colonna field whose entry is
    ' absent from the table is not reassigned and still refers to the column removed here.
    GrigliaDatiVB.Columns.Clear()

    ' Columns are added in loop order, so the grid's left-to-right order is the order of
    ' ColonnaPerOrdine from PRIMA_COLONNA to ULTIMA_COLONNA. For example, if the entry at
    ' PRIMA_COLONNA carries SERIAL_NUMBER, the serial number becomes the first grid column.
    For Indice As IndiceColonnaTabellaHardware = TabellaHardware_internal.PRIMA_COLONNA To TabellaHardware_internal.ULTIMA_COLONNA Step 1

      ' Positions with no entry are skipped, so gaps in the table leave no empty column and do not
      ' shift the others.
      If TabellaHardware_internal.ColonnaPerOrdine(Indice) IsNot Nothing Then

        ' The Case is chosen by the entry's own IndiceColonna, not by the loop variable Indice. An
        ' IndiceColonna with no matching Case adds nothing, because there is no Case Else. If two
        ' entries carry the same IndiceColonna, the same Case runs twice and its field ends up
        ' referring to the later column.
        Select Case TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna

          'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE

            ' Location, cost centre, contract, support and flag description columns use
            ' LanleRix.ImageControls.DataGridViewImageAndTextColumn. Plain value columns further down
            ' use DataGridViewTextBoxColumn. The field gets a new column object on every rebuild.
            ColonnaDescrizioneOrganizzazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ' Tag carries the IndiceColonna, so other code can recognise the column by identity
            ' even though Name and HeaderText come from configurable data. Every Case sets it the
            ' same way.
            ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' "".GetType is String. The other Cases use Date.Now.GetType, Short.MinValue.GetType,
            ' Long.MaxValue.GetType, Byte.MinValue.GetType and True.GetType only to obtain
            ' DateTime, Int16, Int64, Byte and Boolean. The values themselves are never used.
            ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType
            ' Only the organisation column ORs in Bold. The new Font copies the grid font's family
            ' and size and keeps its existing style bits, so an italic grid font gives bold italic
            ' here.
            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            ' An empty Format shows the value's plain text without any pattern.
            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
            ' Every column in this method whose ValueType is String is left-aligned, and every
            ' numeric column is right-aligned. The alignment and the bold font above are set on
            ' the column's DefaultCellStyle. A style set later on one row's DefaultCellStyle or on
            ' a single cell's Style therefore wins for those cells. Cells with no style of their
            ' own keep what is set here, and a rebuild puts these values back because it creates a
            ' new column object.
            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Header text comes straight from the column table, with no translation or default
            ' applied here.
            ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ' Names are upper-cased, so a table name of Matricola becomes MATRICOLA. Code that
            ' matches these names with a case-sensitive comparison must use the upper-case form.
            ColonnaDescrizioneOrganizzazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' Visibility comes from the column table. A hidden column is still added, so it can be
            ' shown later without a rebuild.
            ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ' NotSet lets the column follow the grid's AutoSizeColumnsMode instead of sizing on
            ' its own.
            ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Automatic lets a click on the header sort the grid by this column and draws a sort
            ' glyph in the header, and every column built here gets the same mode. A grid whose
            ' SelectionMode is FullColumnSelect or ColumnHeaderSelect does not accept an Automatic
            ' column: Add throws InvalidOperationException. The empty Catch below would then leave
            ' the column out of the grid while the loop carries on.
            ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' Any exception from Add is caught and discarded, so one failing column does not stop
            ' the loop. That column is then missing from the grid while its field still refers to
            ' it. Every Case below repeats this pattern.
            Try
              ' Add appends the column at the end of Columns, so its Index equals the number of
              ' columns already added in this pass. For example, if two earlier entries produced
              ' columns, this one gets Index 2. DisplayIndex starts equal to Index, which is how
              ' the order of ColonnaPerOrdine becomes the left-to-right order on screen. Name and
              ' Visible are already set at this point, so the column enters the grid already named
              ' and already shown or hidden.
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)
            Catch ex As Exception

            End Try


            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA

            ' Built like the DESCRIZIONE_ORGANIZZAZIONE column except that the font keeps the
            ' grid's own weight instead of adding Bold. Traced through: an entry with
            ' IndiceColonna DESCRIZIONE_AREA, NomeColonna Area and SwMostraColonna True gives a
            ' left-aligned, visible, sortable DataGridViewImageAndTextColumn. Its value type is
            ' String, its Name is AREA, its header is whatever IntestazioneColonna holds, and its
            ' Tag is DESCRIZIONE_AREA.
            ColonnaDescrizioneArea_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneArea_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneArea_internal.ValueType = "".GetType
            ' FontStyle.Regular is 0, so Style Or Regular leaves the grid's style unchanged: a
            ' bold grid font stays bold here too. Every column except the organisation one uses
            ' this form.
            ColonnaDescrizioneArea_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneArea_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneArea_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneArea_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneArea_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneArea_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneArea_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneArea_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO

            ' The Select tests the entry's enum value, so this Case runs wherever the
            ' DESCRIZIONE_SITO entry sits between PRIMA_COLONNA and ULTIMA_COLONNA. The position
            ' only decides where the column lands. For example, if the site entry is the third
            ' non-empty entry in the table, this column is the third one added and gets Index 2.
            ' If the entry is moved to the first non-empty position, it gets Index 0 and the two
            ' columns that were before it each move one place right.
            ColonnaDescrizioneSito_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneSito_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneSito_internal.ValueType = "".GetType
            ColonnaDescrizioneSito_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneSito_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneSito_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneSito_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneSito_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneSito_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneSito_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneSito_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING

            ' Every pass through this Case stores a new column object in
            ' ColonnaDescrizioneBuilding_internal. A reference to the field's value taken before a
            ' rebuild therefore points at a column that Columns.Clear has already removed from
            ' GrigliaDatiVB. Code that keeps such a reference has to read the field again after
            ' AggiungiTestataTabellaHardware returns.
            ColonnaDescrizioneBuilding_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneBuilding_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneBuilding_internal.ValueType = "".GetType
            ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneBuilding_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneBuilding_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneBuilding_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneBuilding_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneBuilding_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO

            ' HeaderText and Name come from two different members of the entry.
            ' IntestazioneColonna is shown to the user exactly as stored, while NomeColonna is
            ' upper-cased and keys the column. For example, an entry with IntestazioneColonna
            ' Piano and NomeColonna piano_desc gets a header reading Piano and the Name
            ' PIANO_DESC. Renaming the header in the table therefore does not change the Name, and
            ' renaming the Name does not change what the user sees.
            ColonnaDescrizionePiano_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizionePiano_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePiano_internal.ValueType = "".GetType
            ColonnaDescrizionePiano_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePiano_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePiano_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePiano_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePiano_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizionePiano_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizionePiano_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePiano_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM

            ' Visible is copied from SwMostraColonna once, when the column is built. Showing or
            ' hiding this column later through its Visible property changes only the grid, not the
            ' entry in TabellaHardware_internal. The next call to AggiungiTestataTabellaHardware
            ' therefore puts back whatever the table says.
            ColonnaDescrizioneRoom_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneRoom_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneRoom_internal.ValueType = "".GetType
            ColonnaDescrizioneRoom_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneRoom_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneRoom_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneRoom_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneRoom_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneRoom_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneRoom_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneRoom_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE

            ' ValueType String tells the grid that cells in this column hold text. If a cell is
            ' edited, the typed text is stored as a String without conversion. When the cells hold
            ' strings, sorting compares text, so a value of 10 sorts before a value of 9 because
            ' the character 1 comes before 9.
            ColonnaDescrizionePostazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizionePostazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePostazione_internal.ValueType = "".GetType
            ColonnaDescrizionePostazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazione_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePostazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizionePostazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizionePostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione_internal)
            Catch ex As Exception

            End Try

          ' The extended hardware description uses the image-and-text type, while
          ' DESCRIZIONE_HARDWARE further down uses a plain text box.
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA

            ' This column's visibility depends on SwMostraColonna alone, because there is no
            ' configuration test here. In the SMALLBUSINESS configuration it is therefore shown or
            ' hidden exactly as the table says, unlike DESCRIZIONE_CONTRATTO and the other columns
            ' further down that carry the configuration check.
            ColonnaDescrizioneHardwareEstesa_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneHardwareEstesa_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneHardwareEstesa_internal.ValueType = "".GetType
            ColonnaDescrizioneHardwareEstesa_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneHardwareEstesa_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneHardwareEstesa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneHardwareEstesa_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneHardwareEstesa_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneHardwareEstesa_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneHardwareEstesa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneHardwareEstesa_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE

            ' This Case sets only the type, font, format, alignment, header, Name, visibility and
            ' sort mode of the image-and-text column. Nothing here assigns an image to the cells.
            ' Whatever image the cells show depends on DataGridViewImageAndTextColumn itself or on
            ' code that fills the cells after the columns exist.
            ColonnaDescrizioneTipoHardware_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneTipoHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneTipoHardware_internal.ValueType = "".GetType
            ColonnaDescrizioneTipoHardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneTipoHardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneTipoHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneTipoHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneTipoHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneTipoHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneTipoHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneTipoHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE

            ' DESCRIZIONE_PRODUTTORE_HARDWARE and DESCRIZIONE_PRODUTTORE_RILEVATA further down are
            ' separate Cases with separate fields and different column types: this one is
            ' image-and-text, the other a plain text box. An entry for each gives two independent
            ' columns. Hiding one in the table leaves the other as it is.
            ColonnaDescrizioneProduttoreHardware_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneProduttoreHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneProduttoreHardware_internal.ValueType = "".GetType
            ColonnaDescrizioneProduttoreHardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneProduttoreHardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneProduttoreHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneProduttoreHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneProduttoreHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneProduttoreHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneProduttoreHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneProduttoreHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreHardware_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE

            ' Positions in ColonnaPerOrdine that hold Nothing add no column. For example, if the
            ' DESCRIZIONE_MODELLO_HARDWARE entry is the only non-empty one among the first six
            ' positions, this column is the first one added and gets Index 0, whatever its
            ' position number is. Like the manufacturer column, it has a counterpart for the
            ' detected value, DESCRIZIONE_MODELLO_RILEVATA, which is built as a plain text box.
            ColonnaDescrizioneModelloHardware_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneModelloHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneModelloHardware_internal.ValueType = "".GetType
            ColonnaDescrizioneModelloHardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneModelloHardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneModelloHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneModelloHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneModelloHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneModelloHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneModelloHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneModelloHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloHardware_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO

            ' The three cost-centre levels, DESCRIZIONE_CENTRO_COSTO, DESCRIZIONE_CENTRO_SUB_COSTO
            ' and DESCRIZIONE_CENTRO_SUB_SUB_COSTO, are independent Cases. The table can list any
            ' subset of them in any order. Nothing here forces the levels to appear together, to
            ' sit next to each other or to follow level order.
            ColonnaDescrizioneCentroCosto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCentroCosto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCentroCosto_internal.ValueType = "".GetType
            ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCentroCosto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCentroCosto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneCentroCosto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneCentroCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCentroCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO

            ' The font is built from GrigliaDatiVB.Font at the moment this Case runs, and it is
            ' stored on the column's own DefaultCellStyle. A grid font changed after the rebuild
            ' therefore does not reach this column until AggiungiTestataTabellaHardware runs
            ' again. For example, with a 9-point grid font this column gets its own regular
            ' 9-point font of the same family, and it keeps that font if the grid is later
            ' switched to 10 points.
            ColonnaDescrizioneCentroSubCosto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCentroSubCosto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCentroSubCosto_internal.ValueType = "".GetType
            ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCentroSubCosto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCentroSubCosto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneCentroSubCosto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneCentroSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCentroSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

            ' Header text is taken exactly as stored. Two entries with the same
            ' IntestazioneColonna therefore give two columns with identical headers, which can be
            ' told apart only by Tag or by Name. This column's Tag is always
            ' DESCRIZIONE_CENTRO_SUB_SUB_COSTO.
            ColonnaDescrizioneCentroSubSubCosto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCentroSubSubCosto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCentroSubSubCosto_internal.ValueType = "".GetType
            ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCentroSubSubCosto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCentroSubSubCosto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneCentroSubSubCosto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneCentroSubSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCentroSubSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO

            ' In Select order, DESCRIZIONE_CONTRATTO is the first entry whose visibility depends
            ' on ConfigurazioneLanleRix_internal as well as on the table. Type, font, format,
            ' alignment, header and Name are set as for the cost-centre columns before the
            ' configuration decides Visible.
            ColonnaDescrizioneContratto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneContratto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneContratto_internal.ValueType = "".GetType
            ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneContratto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneContratto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' With the IxnolinCorretto configuration the contract column is always hidden,
            ' whatever SwMostraColonna says. In every other configuration the column table
            ' decides. The column is still created and added, so code that finds it by Tag or Name
            ' still finds it; it is only invisible.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' This branch runs for every configuration value other than SMALLBUSINESS:
              ' SwMostraColonna True gives a visible column, and False gives a hidden one.
              ' ConfigurazioneLanleRix_internal is read while the column is being built, so a
              ' later change of configuration takes effect only on the next rebuild.
              ColonnaDescrizioneContratto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' This branch runs only when ConfigurazioneLanleRix_internal equals SMALLBUSINESS.
              ' For example, an entry with SwMostraColonna True still gives Visible False. The
              ' hidden column keeps its Index and DisplayIndex, so the columns added after it are
              ' not shifted.
              ColonnaDescrizioneContratto_internal.Visible = False
            End If
            ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA

            ' Built the same way as the DESCRIZIONE_CONTRATTO column, including the configuration
            ' test below. The field name ColonnaDescrizionePriorità_internal contains an accented
            ' letter, which Visual Basic accepts in identifiers. Every reference to the field has
            ' to use exactly that spelling.
            ColonnaDescrizionePriorità_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizionePriorità_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePriorità_internal.ValueType = "".GetType
            ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePriorità_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePriorità_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' Same rule as the contract column: IxnolinCorretto always hides the priority column,
            ' but it is still added to the grid.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' Outside SMALLBUSINESS, SwMostraColonna decides. A table entry that hides the
              ' priority column therefore hides it in every configuration, not only in
              ' SMALLBUSINESS.
              ColonnaDescrizionePriorità_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' In the SMALLBUSINESS branch the priority column is hidden even when its entry says
              ' to show it. Worked case: SwMostraColonna True gives Visible False under
              ' SMALLBUSINESS and Visible True under any other configuration, while
              ' SwMostraColonna False gives Visible False under both.
              ColonnaDescrizionePriorità_internal.Visible = False
            End If
            ColonnaDescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA

            ' DESCRIZIONE_COPERTURA follows the pattern of the two columns above it: an
            ' image-and-text column with String values, regular font and left alignment, whose
            ' Visible depends on the configuration.
            ColonnaDescrizioneCopertura_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCopertura_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCopertura_internal.ValueType = "".GetType
            ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCopertura_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCopertura_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides the coverage column. Other configurations follow
            ' SwMostraColonna.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' Every configuration except SMALLBUSINESS copies SwMostraColonna, so there the
              ' table is the only thing that decides visibility.
              ColonnaDescrizioneCopertura_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' SMALLBUSINESS forces Visible False here, overriding a True in the table.
              ColonnaDescrizioneCopertura_internal.Visible = False
            End If
            ColonnaDescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO

            ' Unlike DESCRIZIONE_FORNITORE_SUPPORTO near the end of the Select, this purchase
            ' supplier column has no configuration test. It stays visible in SMALLBUSINESS
            ' whenever SwMostraColonna is True, even though the support columns around it in the
            ' Select are hidden there.
            ColonnaDescrizioneFornitoreAcquisto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFornitoreAcquisto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFornitoreAcquisto_internal.ValueType = "".GetType
            ColonnaDescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFornitoreAcquisto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFornitoreAcquisto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFornitoreAcquisto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFornitoreAcquisto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFornitoreAcquisto_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreAcquisto_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO

            ' DESCRIZIONE_GRUPPO_SUPPORTO is one of the support columns under the SMALLBUSINESS
            ' test. The others are DESCRIZIONE_FORNITORE_SUPPORTO and the two
            ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO levels near the end of the Select. Each repeats the
            ' test in its own Case, so changing the rule for one does not change the others.
            ColonnaDescrizioneGruppoSupporto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneGruppoSupporto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneGruppoSupporto_internal.ValueType = "".GetType
            ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneGruppoSupporto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneGruppoSupporto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides the support group column. It is added anyway, only
            ' with Visible False.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' Outside SMALLBUSINESS the table's switch applies unchanged. An entry with
              ' SwMostraColonna False therefore hides the support group column in every
              ' configuration.
              ColonnaDescrizioneGruppoSupporto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' SMALLBUSINESS sets Visible False whatever SwMostraColonna holds. Code that later
              ' sets Visible True through the field can still show the column until the next
              ' rebuild hides it again.
              ColonnaDescrizioneGruppoSupporto_internal.Visible = False
            End If
            ColonnaDescrizioneGruppoSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneGruppoSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto_internal)
            Catch ex As Exception

            End Try

          ' This number is held as text, so a value such as 0012 keeps its leading zeros.
          Case IndiceColonnaTabellaHardware.NUMERO_BOLLA

            ' First DataGridViewTextBoxColumn in Select order. From here on most columns use this
            ' plain type. The image-and-text type appears again only for the three flag
            ' descriptions, DESCRIZIONE_POSTAZIONE_PROPRIETARIO, DESCRIZIONE_FORNITORE_SUPPORTO
            ' and the two DESCRIZIONE_TIPO_GRUPPO_SUPPORTO levels. String value type and left
            ' alignment match the description columns above.
            ColonnaNumeroBolla_internal = New DataGridViewTextBoxColumn
            ColonnaNumeroBolla_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNumeroBolla_internal.ValueType = "".GetType
            ColonnaNumeroBolla_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNumeroBolla_internal.DefaultCellStyle.Format = ""
            ColonnaNumeroBolla_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNumeroBolla_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroBolla_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroBolla_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroBolla_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroBolla_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DATA_BOLLA

            ' DATA_BOLLA is the first date column in Select order and sets the pattern for the
            ' others: a text box column with DateTime value type, regular font,
            ' FormatoDataOraBreve and right alignment. A text box column has no calendar
            ' drop-down. If a cell is edited, the typed text is parsed as a DateTime, and text
            ' that cannot be parsed is not stored.
            ColonnaDataBolla_internal = New DataGridViewTextBoxColumn
            ColonnaDataBolla_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Date columns take their display format from ChiaviRegistro.FormatoDataOraBreve. The
            ' value is read when the column is built, so a later change to it shows only after the
            ' columns are rebuilt. Dates and numbers are right-aligned; text is left-aligned.
            ColonnaDataBolla_internal.ValueType = Date.Now.GetType
            ColonnaDataBolla_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataBolla_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataBolla_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataBolla_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataBolla_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataBolla_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataBolla_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Sorting compares the cell values, not the formatted text. When the cells hold
            ' DateTime values, the order is therefore chronological whatever pattern
            ' FormatoDataOraBreve uses, including one that puts the day before the month.
            ColonnaDataBolla_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataBolla_internal)
            Catch ex As Exception

            End Try

          ' DATA_DECORRENZA_GARANZIA gets the same date treatment as DATA_BOLLA. Both read
          ' FormatoDataOraBreve, so a change to that setting changes how both display after the
          ' next rebuild.
          Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA

            ColonnaDataDecorrenzaGaranzia_internal = New DataGridViewTextBoxColumn
            ColonnaDataDecorrenzaGaranzia_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataDecorrenzaGaranzia_internal.ValueType = Date.Now.GetType
            ColonnaDataDecorrenzaGaranzia_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataDecorrenzaGaranzia_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataDecorrenzaGaranzia_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataDecorrenzaGaranzia_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataDecorrenzaGaranzia_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataDecorrenzaGaranzia_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataDecorrenzaGaranzia_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataDecorrenzaGaranzia_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia_internal)
            Catch ex As Exception

            End Try

          ' DURATA_GARANZIA_MESI and VELOCITA_CPU are the only columns with Int16 values. Worked
          ' example: a duration of 24 shows as 24, and a negative value such as -3 would show with
          ' its sign as -3, right-aligned.
          Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI

            ColonnaDurataGaranziaMesi_internal = New DataGridViewTextBoxColumn
            ColonnaDurataGaranziaMesi_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Int16 holds -32,768 to 32,767. The format "#,##0" groups thousands with the current
            ' culture's separator and shows no decimals: 24 shows as 24, and 1200 shows as 1,200
            ' with an English culture or 1.200 with an Italian one.
            ColonnaDurataGaranziaMesi_internal.ValueType = Short.MinValue.GetType
            ColonnaDurataGaranziaMesi_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDurataGaranziaMesi_internal.DefaultCellStyle.Format = "#,##0"
            ' Right alignment puts the units digits of every value in one vertical line, so 6, 24
            ' and 120 read as a column of numbers. All numeric columns in this method are
            ' right-aligned. All date columns are as well, except DATA_SCADENZA_ELEMENTO.
            ColonnaDurataGaranziaMesi_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDurataGaranziaMesi_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDurataGaranziaMesi_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDurataGaranziaMesi_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDurataGaranziaMesi_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDurataGaranziaMesi_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi_internal)
            Catch ex As Exception

            End Try

          ' Only the display is set here. This Case computes nothing from DATA_DECORRENZA_GARANZIA
          ' or DURATA_GARANZIA_MESI, so the three warranty columns are independent: each holds
          ' whatever value its cells receive and appears only if its own entry is present.
          Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA

            ColonnaDataScadenzaGaranzia_internal = New DataGridViewTextBoxColumn
            ColonnaDataScadenzaGaranzia_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataScadenzaGaranzia_internal.ValueType = Date.Now.GetType
            ColonnaDataScadenzaGaranzia_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataScadenzaGaranzia_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataScadenzaGaranzia_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataScadenzaGaranzia_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataScadenzaGaranzia_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataScadenzaGaranzia_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataScadenzaGaranzia_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataScadenzaGaranzia_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaGaranzia_internal)
            Catch ex As Exception

            End Try

          ' DESCRIZIONE_HARDWARE and DESCRIZIONE_HARDWARE_ESTESA can both be in the table at once.
          ' Each gives its own column and field, and their order in the grid follows their
          ' positions in ColonnaPerOrdine, not the order of the Cases in this Select.
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE

            ColonnaDescrizioneHardware_internal = New DataGridViewTextBoxColumn
            ColonnaDescrizioneHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneHardware_internal.ValueType = "".GetType
            ColonnaDescrizioneHardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneHardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware_internal)
            Catch ex As Exception

            End Try

          ' A date column built like DATA_BOLLA. FormatoDataOraBreve decides how much of the value
          ' shows. For example, if the pattern includes hours and minutes, a value at 14:05 shows
          ' that time. If the pattern holds only the date, the time part stays in the cell value
          ' and still counts when sorting, but it is not displayed.
          Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO

            ColonnaDataUltimoAggiornamentoAutomatico_internal = New DataGridViewTextBoxColumn
            ColonnaDataUltimoAggiornamentoAutomatico_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataUltimoAggiornamentoAutomatico_internal.ValueType = Date.Now.GetType
            ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataUltimoAggiornamentoAutomatico_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataUltimoAggiornamentoAutomatico_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataUltimoAggiornamentoAutomatico_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataUltimoAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataUltimoAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico_internal)
            Catch ex As Exception

            End Try

          ' ATTIVA_AGGIORNAMENTO_AUTOMATICO is the first of the Boolean columns. The others are
          ' ATTIVA_ASSISTENZA, EREDITA_PROPRIETARIO_DA_POSTAZIONE and
          ' EREDITA_CENTRI_COSTO_DA_PROPRIETARIO, and all four are text box columns with centred
          ' alignment.
          Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO

            ColonnaAttivaAggiornamentoAutomatico_internal = New DataGridViewTextBoxColumn
            ColonnaAttivaAggiornamentoAutomatico_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' A Boolean in a text box column is shown as the text True or False rather than as a
            ' check box. Centred alignment is used for every such switch column.
            ColonnaAttivaAggiornamentoAutomatico_internal.ValueType = True.GetType
            ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ""
            ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaAttivaAggiornamentoAutomatico_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaAttivaAggiornamentoAutomatico_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaAttivaAggiornamentoAutomatico_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaAttivaAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' With Boolean cell values, an ascending sort puts False rows before True rows,
            ' because False compares as less than True. A second click on the header reverses that
            ' order.
            ColonnaAttivaAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico_internal)
            Catch ex As Exception

            End Try

          ' ATTIVA_ASSISTENZA is the only Boolean column whose visibility also depends on the
          ' configuration. The other three Boolean columns follow the table alone.
          Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA

            ColonnaAttivaAssistenza_internal = New DataGridViewTextBoxColumn
            ColonnaAttivaAssistenza_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaAttivaAssistenza_internal.ValueType = True.GetType
            ColonnaAttivaAssistenza_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaAttivaAssistenza_internal.DefaultCellStyle.Format = ""
            ColonnaAttivaAssistenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaAttivaAssistenza_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaAttivaAssistenza_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides this switch column. Other configurations follow
            ' SwMostraColonna.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' In any configuration except SMALLBUSINESS, visibility is SwMostraColonna. A False
              ' there hides the switch even where the SMALLBUSINESS rule does not apply.
              ColonnaAttivaAssistenza_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' SMALLBUSINESS hides the column whatever the table says. Hiding affects display
              ' only: the column object and any values later put in its cells can still be reached
              ' through ColonnaAttivaAssistenza_internal.
              ColonnaAttivaAssistenza_internal.Visible = False
            End If
            ColonnaAttivaAssistenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaAttivaAssistenza_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenza_internal)
            Catch ex As Exception

            End Try

          ' NOME_NETBIOS starts a run of String text columns that lasts through
          ' LINGUA_SISTEMA_OPERATIVO and is broken only by the DATA_ULTIMA_LOGIN date column. When
          ' the cells hold strings, each of these columns sorts as text, so a name ending in 10
          ' sorts before the same name ending in 9.
          Case IndiceColonnaTabellaHardware.NOME_NETBIOS

            ColonnaNomeNetBIOS_internal = New DataGridViewTextBoxColumn
            ColonnaNomeNetBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNomeNetBIOS_internal.ValueType = "".GetType
            ColonnaNomeNetBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNomeNetBIOS_internal.DefaultCellStyle.Format = ""
            ColonnaNomeNetBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNomeNetBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNomeNetBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNomeNetBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNomeNetBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNomeNetBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS_internal)
            Catch ex As Exception

            End Try

          ' A formatted date column like DATA_BOLLA, right-aligned and sortable. Worked case for
          ' the Name: an entry with NomeColonna DataUltimaLogin gives the Name DATAULTIMALOGIN,
          ' while the header shows IntestazioneColonna with its own letter case.
          Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN

            ColonnaDataUltimaLogin_internal = New DataGridViewTextBoxColumn
            ColonnaDataUltimaLogin_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataUltimaLogin_internal.ValueType = Date.Now.GetType
            ColonnaDataUltimaLogin_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataUltimaLogin_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataUltimaLogin_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataUltimaLogin_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataUltimaLogin_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataUltimaLogin_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataUltimaLogin_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataUltimaLogin_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataUltimaLogin_internal)
            Catch ex As Exception

            End Try

          ' LOGIN_UTENTE and NOME_UTENTE are separate entries. The table can show one, both or
          ' neither, and their order relative to each other is the order of their positions in
          ' ColonnaPerOrdine.
          Case IndiceColonnaTabellaHardware.LOGIN_UTENTE

            ColonnaLoginUtente_internal = New DataGridViewTextBoxColumn
            ColonnaLoginUtente_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLoginUtente_internal.ValueType = "".GetType
            ColonnaLoginUtente_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginUtente_internal.DefaultCellStyle.Format = ""
            ColonnaLoginUtente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginUtente_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLoginUtente_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLoginUtente_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLoginUtente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginUtente_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLoginUtente_internal)
            Catch ex As Exception

            End Try

          ' A String text column for NOME_UTENTE. Only the Name is upper-cased; the header keeps
          ' its own case. For example, an IntestazioneColonna of Nome utente and a NomeColonna of
          ' NomeUtente give a header reading Nome utente and the Name NOMEUTENTE.
          Case IndiceColonnaTabellaHardware.NOME_UTENTE

            ColonnaNomeUtente_internal = New DataGridViewTextBoxColumn
            ColonnaNomeUtente_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNomeUtente_internal.ValueType = "".GetType
            ColonnaNomeUtente_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNomeUtente_internal.DefaultCellStyle.Format = ""
            ColonnaNomeUtente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNomeUtente_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNomeUtente_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNomeUtente_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNomeUtente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNomeUtente_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNomeUtente_internal)
            Catch ex As Exception

            End Try

          ' A String text column. The value is shown exactly as stored, because a format is not
          ' applied to String values, so separators such as dots or backslashes inside it stay as
          ' they are.
          Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP

            ColonnaDominioWorkgroup_internal = New DataGridViewTextBoxColumn
            ColonnaDominioWorkgroup_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDominioWorkgroup_internal.ValueType = "".GetType
            ColonnaDominioWorkgroup_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDominioWorkgroup_internal.DefaultCellStyle.Format = ""
            ColonnaDominioWorkgroup_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDominioWorkgroup_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDominioWorkgroup_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDominioWorkgroup_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDominioWorkgroup_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDominioWorkgroup_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup_internal)
            Catch ex As Exception

            End Try

          ' The four operating-system columns, NOME_SISTEMA_OPERATIVO, VERSIONE_SISTEMA_OPERATIVO,
          ' SERVICE_PACK_SISTEMA_OPERATIVO and LINGUA_SISTEMA_OPERATIVO, are separate Cases with
          ' nothing linking them. Hiding or moving one in the table leaves the others as they are.
          Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO

            ColonnaNomeSistemaOperativo_internal = New DataGridViewTextBoxColumn
            ColonnaNomeSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNomeSistemaOperativo_internal.ValueType = "".GetType
            ColonnaNomeSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNomeSistemaOperativo_internal.DefaultCellStyle.Format = ""
            ColonnaNomeSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNomeSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNomeSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNomeSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNomeSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNomeSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo_internal)
            Catch ex As Exception

            End Try

          ' Stored as String, so a version sorts as text. For example, 6.1 comes after 10.0 in
          ' ascending order, because the first character 6 is greater than 1.
          Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO

            ColonnaVersioneSistemaOperativo_internal = New DataGridViewTextBoxColumn
            ColonnaVersioneSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaVersioneSistemaOperativo_internal.ValueType = "".GetType
            ColonnaVersioneSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaVersioneSistemaOperativo_internal.DefaultCellStyle.Format = ""
            ColonnaVersioneSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaVersioneSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaVersioneSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaVersioneSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaVersioneSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaVersioneSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo_internal)
            Catch ex As Exception

            End Try

          ' A String text column built like VERSIONE_SISTEMA_OPERATIVO. A value such as 2 is still
          ' held as the text 2, so it sorts among strings rather than numbers, and 10 would come
          ' before 2.
          Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO

            ColonnaServicePackSistemaOperativo_internal = New DataGridViewTextBoxColumn
            ColonnaServicePackSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaServicePackSistemaOperativo_internal.ValueType = "".GetType
            ColonnaServicePackSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaServicePackSistemaOperativo_internal.DefaultCellStyle.Format = ""
            ColonnaServicePackSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaServicePackSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaServicePackSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaServicePackSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaServicePackSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaServicePackSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo_internal)
            Catch ex As Exception

            End Try

          ' A String text column. Language values are shown as stored; nothing at this point
          ' translates them or looks them up.
          Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO

            ColonnaLinguaSistemaOperativo_internal = New DataGridViewTextBoxColumn
            ColonnaLinguaSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLinguaSistemaOperativo_internal.ValueType = "".GetType
            ColonnaLinguaSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLinguaSistemaOperativo_internal.DefaultCellStyle.Format = ""
            ColonnaLinguaSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLinguaSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLinguaSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLinguaSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLinguaSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLinguaSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo_internal)
            Catch ex As Exception

            End Try

          ' RAM is the only column with Int64 values in this Select. It is also right-aligned with
          ' the #,##0 grouping format shared by the numeric columns.
          Case IndiceColonnaTabellaHardware.RAM

            ColonnaRAM_internal = New DataGridViewTextBoxColumn
            ColonnaRAM_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Int64 lets values above Int32's limit of 2,147,483,647 fit. With "#,##0", 8589934592
            ' shows as 8,589,934,592 under an English culture.
            ColonnaRAM_internal.ValueType = Long.MaxValue.GetType
            ColonnaRAM_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaRAM_internal.DefaultCellStyle.Format = "#,##0"
            ColonnaRAM_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaRAM_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaRAM_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaRAM_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaRAM_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' When the cells hold Int64 values, sorting is numeric: 17179869184 comes after
            ' 8589934592, even though as text the leading 1 would put it first.
            ColonnaRAM_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaRAM_internal)
            Catch ex As Exception

            End Try

          ' TIPO_CPU is the only CPU column with String values. NUMERO_CPU, VELOCITA_CPU,
          ' NUMERO_CORE and NUMERO_VCPU are numeric and right-aligned, while this one is
          ' left-aligned and sorts as text.
          Case IndiceColonnaTabellaHardware.TIPO_CPU

            ColonnaTipoCPU_internal = New DataGridViewTextBoxColumn
            ColonnaTipoCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaTipoCPU_internal.ValueType = "".GetType
            ColonnaTipoCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaTipoCPU_internal.DefaultCellStyle.Format = ""
            ColonnaTipoCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaTipoCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaTipoCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaTipoCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaTipoCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaTipoCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaTipoCPU_internal)
            Catch ex As Exception

            End Try

          ' NUMERO_CPU, NUMERO_CORE and NUMERO_VCPU are the three columns with Byte values. All
          ' three get #,##0 and right alignment.
          Case IndiceColonnaTabellaHardware.NUMERO_CPU

            ColonnaNumeroCPU_internal = New DataGridViewTextBoxColumn
            ColonnaNumeroCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Byte holds only 0 to 255, so the column's type cannot represent a count outside that
            ' range.
            ColonnaNumeroCPU_internal.ValueType = Byte.MinValue.GetType
            ColonnaNumeroCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' #,##0 never adds a group separator to a Byte value, because the largest one, 255,
            ' has only three digits. For these counts the format only makes sure that whole
            ' numbers are displayed.
            ColonnaNumeroCPU_internal.DefaultCellStyle.Format = "#,##0"
            ColonnaNumeroCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaNumeroCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU_internal)
            Catch ex As Exception

            End Try

          ' VELOCITA_CPU shares the Int16 value type and the #,##0 format with
          ' DURATA_GARANZIA_MESI.
          Case IndiceColonnaTabellaHardware.VELOCITA_CPU

            ColonnaVelocitàCPU_internal = New DataGridViewTextBoxColumn
            ColonnaVelocitàCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Int16 limits this value to 32,767.
            ColonnaVelocitàCPU_internal.ValueType = Short.MinValue.GetType
            ColonnaVelocitàCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' Worked example: 2400 shows as 2,400 under an English culture and as 2.400 under an
            ' Italian one. The separator comes from the culture in effect when the cell is drawn,
            ' not from this line, so the same column can show either form.
            ColonnaVelocitàCPU_internal.DefaultCellStyle.Format = "#,##0"
            ColonnaVelocitàCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaVelocitàCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaVelocitàCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaVelocitàCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaVelocitàCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaVelocitàCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.MATRICOLA

            ' Held as text, so letters and leading zeros in the value are kept as entered.
            ColonnaMatricola_internal = New DataGridViewTextBoxColumn
            ' MATRICOLA and MATRICOLA_RILEVATA are separate Cases with separate fields, so both
            ' columns can appear side by side. Nothing in this method compares their values or
            ' marks a difference between them.
            ColonnaMatricola_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaMatricola_internal.ValueType = "".GetType
            ColonnaMatricola_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaMatricola_internal.DefaultCellStyle.Format = ""
            ColonnaMatricola_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaMatricola_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaMatricola_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaMatricola_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaMatricola_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaMatricola_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaMatricola_internal)
            Catch ex As Exception

            End Try

          ' There are three serial number columns: SERIAL_NUMBER, SERIAL_NUMBER_RILEVATO and
          ' SERIAL_NUMBER_2. Each is a left-aligned String text column with its own Case, field
          ' and entry, and each appears only if its entry is in the table.
          Case IndiceColonnaTabellaHardware.SERIAL_NUMBER

            ColonnaSerialNumber_internal = New DataGridViewTextBoxColumn
            ColonnaSerialNumber_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaSerialNumber_internal.ValueType = "".GetType
            ColonnaSerialNumber_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaSerialNumber_internal.DefaultCellStyle.Format = ""
            ColonnaSerialNumber_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaSerialNumber_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaSerialNumber_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaSerialNumber_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaSerialNumber_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaSerialNumber_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaSerialNumber_internal)
            Catch ex As Exception

            End Try

          ' A String text column. Values such as A12 or 1.04 keep their letters and dots and sort
          ' as text.
          Case IndiceColonnaTabellaHardware.VERSIONE_BIOS

            ColonnaVersioneBIOS_internal = New DataGridViewTextBoxColumn
            ColonnaVersioneBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaVersioneBIOS_internal.ValueType = "".GetType
            ColonnaVersioneBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaVersioneBIOS_internal.DefaultCellStyle.Format = ""
            ColonnaVersioneBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaVersioneBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaVersioneBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaVersioneBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaVersioneBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaVersioneBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS_internal)
            Catch ex As Exception

            End Try

          ' A date column with FormatoDataOraBreve and right alignment. For example, with a
          ' pattern that shows only the date, a value at midnight and one later the same day look
          ' identical, but they still sort in time order when the cells hold DateTime values.
          Case IndiceColonnaTabellaHardware.DATA_BIOS

            ColonnaDataBIOS_internal = New DataGridViewTextBoxColumn
            ColonnaDataBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataBIOS_internal.ValueType = Date.Now.GetType
            ColonnaDataBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataBIOS_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataBIOS_internal)
            Catch ex As Exception

            End Try

          ' A String text column, shown left-aligned as plain text. Visibility comes only from
          ' SwMostraColonna, with no configuration test.
          Case IndiceColonnaTabellaHardware.PASSWORD_BIOS

            ColonnaPasswordBIOS_internal = New DataGridViewTextBoxColumn
            ColonnaPasswordBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaPasswordBIOS_internal.ValueType = "".GetType
            ColonnaPasswordBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaPasswordBIOS_internal.DefaultCellStyle.Format = ""
            ColonnaPasswordBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaPasswordBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaPasswordBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaPasswordBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaPasswordBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaPasswordBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS_internal)
            Catch ex As Exception

            End Try

          ' The modification pair LOGIN_OPERATORE_MODIFICA and DATA_MODIFICA and the creation pair
          ' LOGIN_OPERATORE_CREAZIONE and DATA_CREAZIONE are four separate Cases. The grid shows
          ' them next to each other only if the table puts their entries in adjacent positions.
          Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA

            ColonnaLoginOperatoreModifica_internal = New DataGridViewTextBoxColumn
            ColonnaLoginOperatoreModifica_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType
            ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLoginOperatoreModifica_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLoginOperatoreModifica_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica_internal)
            Catch ex As Exception

            End Try

          ' Inside each Case the entry's IndiceColonna equals that Case's value, here
          ' DATA_MODIFICA. The Tag of every column built in this method therefore equals the enum
          ' value of the Case that built it, stored in the Tag as an Object.
          Case IndiceColonnaTabellaHardware.DATA_MODIFICA

            ColonnaDataModifica_internal = New DataGridViewTextBoxColumn
            ColonnaDataModifica_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataModifica_internal.ValueType = Date.Now.GetType
            ColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataModifica_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataModifica_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataModifica_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataModifica_internal)
            Catch ex As Exception

            End Try

          ' A String text column. WrapMode is not set here, so whether long notes wrap onto
          ' several lines or are cut off with an ellipsis depends on the style the grid itself
          ' supplies.
          Case IndiceColonnaTabellaHardware.NOTE

            ColonnaNote_internal = New DataGridViewTextBoxColumn
            ColonnaNote_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNote_internal.ValueType = "".GetType
            ColonnaNote_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNote_internal.DefaultCellStyle.Format = ""
            ColonnaNote_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNote_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNote_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNote_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNote_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNote_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNote_internal)
            Catch ex As Exception

            End Try

          ' A text column whose field is named like MATRICOLA's; nothing here compares the two
          ' values or highlights a difference between them.
          Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA

            ColonnaMatricolaRilevata_internal = New DataGridViewTextBoxColumn
            ColonnaMatricolaRilevata_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaMatricolaRilevata_internal.ValueType = "".GetType
            ColonnaMatricolaRilevata_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaMatricolaRilevata_internal.DefaultCellStyle.Format = ""
            ColonnaMatricolaRilevata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaMatricolaRilevata_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaMatricolaRilevata_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaMatricolaRilevata_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaMatricolaRilevata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaMatricolaRilevata_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaMatricolaRilevata_internal)
            Catch ex As Exception

            End Try

          ' Built like SERIAL_NUMBER. The two columns differ only in Tag and field, and in the
          ' header, Name and visibility that their own entries supply.
          Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO

            ColonnaSerialNumberRilevato_internal = New DataGridViewTextBoxColumn
            ColonnaSerialNumberRilevato_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaSerialNumberRilevato_internal.ValueType = "".GetType
            ColonnaSerialNumberRilevato_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaSerialNumberRilevato_internal.DefaultCellStyle.Format = ""
            ColonnaSerialNumberRilevato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaSerialNumberRilevato_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaSerialNumberRilevato_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaSerialNumberRilevato_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaSerialNumberRilevato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaSerialNumberRilevato_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaSerialNumberRilevato_internal)
            Catch ex As Exception

            End Try

          ' A String text column. A UUID is shown as stored, keeping its hyphens and letter case,
          ' and it sorts as text.
          Case IndiceColonnaTabellaHardware.UUID

            ColonnaUUID_internal = New DataGridViewTextBoxColumn
            ColonnaUUID_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaUUID_internal.ValueType = "".GetType
            ColonnaUUID_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaUUID_internal.DefaultCellStyle.Format = ""
            ColonnaUUID_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaUUID_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaUUID_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaUUID_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaUUID_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaUUID_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaUUID_internal)
            Catch ex As Exception

            End Try

          ' Built like UUID. Traced through: an entry with NomeColonna UuidRilevato and
          ' SwMostraColonna False gives a hidden text column named UUIDRILEVATO whose Tag is
          ' UUID_RILEVATO. It is still added to the grid.
          Case IndiceColonnaTabellaHardware.UUID_RILEVATO

            ColonnaUUIDRilevato_internal = New DataGridViewTextBoxColumn
            ColonnaUUIDRilevato_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaUUIDRilevato_internal.ValueType = "".GetType
            ColonnaUUIDRilevato_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaUUIDRilevato_internal.DefaultCellStyle.Format = ""
            ColonnaUUIDRilevato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaUUIDRilevato_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaUUIDRilevato_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaUUIDRilevato_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaUUIDRilevato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaUUIDRilevato_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaUUIDRilevato_internal)
            Catch ex As Exception

            End Try

          ' A String text column. DATA_CREAZIONE is the Case that comes right after it in the
          ' Select, but their grid positions come only from the table.
          Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE

            ColonnaLoginOperatoreCreazione_internal = New DataGridViewTextBoxColumn
            ColonnaLoginOperatoreCreazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLoginOperatoreCreazione_internal.ValueType = "".GetType
            ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreCreazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLoginOperatoreCreazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLoginOperatoreCreazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLoginOperatoreCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCreazione_internal)
            Catch ex As Exception

            End Try

          ' A date column built like DATA_BOLLA. It shares right alignment and FormatoDataOraBreve
          ' with DATA_MODIFICA, so when both are shown their values line up in the same form.
          Case IndiceColonnaTabellaHardware.DATA_CREAZIONE

            ColonnaDataCreazione_internal = New DataGridViewTextBoxColumn
            ColonnaDataCreazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataCreazione_internal.ValueType = Date.Now.GetType
            ColonnaDataCreazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataCreazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataCreazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataCreazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataCreazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataCreazione_internal)
            Catch ex As Exception

            End Try

          ' A String text column. Part numbers with dashes, letters or leading zeros are kept
          ' exactly as they arrive.
          Case IndiceColonnaTabellaHardware.PART_NUMBER

            ColonnaPartNumber_internal = New DataGridViewTextBoxColumn
            ColonnaPartNumber_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaPartNumber_internal.ValueType = "".GetType
            ColonnaPartNumber_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaPartNumber_internal.DefaultCellStyle.Format = ""
            ColonnaPartNumber_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaPartNumber_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaPartNumber_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaPartNumber_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaPartNumber_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaPartNumber_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaPartNumber_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA

            ' A plain text box, unlike the image-and-text DESCRIZIONE_PRODUTTORE_HARDWARE column.
            ' Both carry String values and left alignment.
            ColonnaDescrizioneProduttoreRilevata_internal = New DataGridViewTextBoxColumn
            ColonnaDescrizioneProduttoreRilevata_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneProduttoreRilevata_internal.ValueType = "".GetType
            ColonnaDescrizioneProduttoreRilevata_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneProduttoreRilevata_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneProduttoreRilevata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneProduttoreRilevata_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneProduttoreRilevata_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneProduttoreRilevata_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneProduttoreRilevata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneProduttoreRilevata_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreRilevata_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA

            ' A plain text box, unlike the image-and-text DESCRIZIONE_MODELLO_HARDWARE column.
            ' Each column is present only if its own entry is.
            ColonnaDescrizioneModelloRilevata_internal = New DataGridViewTextBoxColumn
            ColonnaDescrizioneModelloRilevata_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneModelloRilevata_internal.ValueType = "".GetType
            ColonnaDescrizioneModelloRilevata_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneModelloRilevata_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneModelloRilevata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneModelloRilevata_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneModelloRilevata_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneModelloRilevata_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneModelloRilevata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneModelloRilevata_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloRilevata_internal)
            Catch ex As Exception

            End Try

          ' An IMEI has 15 digits, which exceeds Int32's range, so it is kept as text; leading
          ' zeros also survive.
          Case IndiceColonnaTabellaHardware.IMEI

            ' IMEI and IMEI_2 are separate Cases with separate fields. Each column is present only
            ' when its own entry exists in ColonnaPerOrdine.
            ColonnaIMEI_internal = New DataGridViewTextBoxColumn
            ColonnaIMEI_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaIMEI_internal.ValueType = "".GetType
            ColonnaIMEI_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaIMEI_internal.DefaultCellStyle.Format = ""
            ColonnaIMEI_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaIMEI_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaIMEI_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaIMEI_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaIMEI_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaIMEI_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaIMEI_internal)
            Catch ex As Exception

            End Try

          ' A String text column. A value such as 00123456 keeps its leading zeros, which a
          ' numeric value type would drop.
          Case IndiceColonnaTabellaHardware.PUK

            ColonnaPUK_internal = New DataGridViewTextBoxColumn
            ColonnaPUK_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaPUK_internal.ValueType = "".GetType
            ColonnaPUK_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaPUK_internal.DefaultCellStyle.Format = ""
            ColonnaPUK_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaPUK_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaPUK_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaPUK_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaPUK_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaPUK_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaPUK_internal)
            Catch ex As Exception

            End Try

          ' Kept as text, so long digit strings and leading zeros survive unchanged.
          Case IndiceColonnaTabellaHardware.MSISDN

            ColonnaMSISDN_internal = New DataGridViewTextBoxColumn
            ColonnaMSISDN_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaMSISDN_internal.ValueType = "".GetType
            ColonnaMSISDN_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaMSISDN_internal.DefaultCellStyle.Format = ""
            ColonnaMSISDN_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaMSISDN_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaMSISDN_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaMSISDN_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaMSISDN_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaMSISDN_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaMSISDN_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE

            ' Each flag has an image-and-text description column here and a separate plain text
            ' notes column in the following Case.
            ColonnaDescrizioneFlag1Hardware_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ' For each of the three flags, the description Case and the notes Case are
            ' independent. The table can show a flag's description without its notes, or its notes
            ' without its description.
            ColonnaDescrizioneFlag1Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFlag1Hardware_internal.ValueType = "".GetType
            ColonnaDescrizioneFlag1Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFlag1Hardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFlag1Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFlag1Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFlag1Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFlag1Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFlag1Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFlag1Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Hardware_internal)
            Catch ex As Exception

            End Try

          ' A plain String text box for the notes of flag 1, left-aligned like NOTE.
          Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE

            ColonnaNoteFlag1Hardware_internal = New DataGridViewTextBoxColumn
            ColonnaNoteFlag1Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNoteFlag1Hardware_internal.ValueType = "".GetType
            ColonnaNoteFlag1Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNoteFlag1Hardware_internal.DefaultCellStyle.Format = ""
            ColonnaNoteFlag1Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNoteFlag1Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNoteFlag1Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNoteFlag1Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNoteFlag1Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNoteFlag1Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Hardware_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE

            ' Built the same way as DESCRIZIONE_FLAG1_HARDWARE, with its own field and Tag.
            ColonnaDescrizioneFlag2Hardware_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFlag2Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFlag2Hardware_internal.ValueType = "".GetType
            ColonnaDescrizioneFlag2Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFlag2Hardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFlag2Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFlag2Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFlag2Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFlag2Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFlag2Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFlag2Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Hardware_internal)
            Catch ex As Exception

            End Try

          ' Traced through: an entry with IndiceColonna NOTE_FLAG2_HARDWARE and NomeColonna
          ' NoteFlag2 gives a left-aligned String text column named NOTEFLAG2, tagged
          ' NOTE_FLAG2_HARDWARE.
          Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE

            ColonnaNoteFlag2Hardware_internal = New DataGridViewTextBoxColumn
            ColonnaNoteFlag2Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNoteFlag2Hardware_internal.ValueType = "".GetType
            ColonnaNoteFlag2Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNoteFlag2Hardware_internal.DefaultCellStyle.Format = ""
            ColonnaNoteFlag2Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNoteFlag2Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNoteFlag2Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNoteFlag2Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNoteFlag2Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNoteFlag2Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Hardware_internal)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE

            ' Built the same way as the other flag description columns: image-and-text, String
            ' values, left-aligned.
            ColonnaDescrizioneFlag3Hardware_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFlag3Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFlag3Hardware_internal.ValueType = "".GetType
            ColonnaDescrizioneFlag3Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFlag3Hardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFlag3Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFlag3Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFlag3Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFlag3Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFlag3Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFlag3Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Hardware_internal)
            Catch ex As Exception

            End Try

          ' A plain String text box for the notes of flag 3; its visibility follows
          ' SwMostraColonna alone.
          Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE

            ColonnaNoteFlag3Hardware_internal = New DataGridViewTextBoxColumn
            ColonnaNoteFlag3Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNoteFlag3Hardware_internal.ValueType = "".GetType
            ColonnaNoteFlag3Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNoteFlag3Hardware_internal.DefaultCellStyle.Format = ""
            ColonnaNoteFlag3Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNoteFlag3Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNoteFlag3Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNoteFlag3Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNoteFlag3Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNoteFlag3Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Hardware_internal)
            Catch ex As Exception

            End Try

          ' The two EREDITA_ switches have no configuration test, so they are shown in
          ' SMALLBUSINESS whenever the table says so.
          Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE

            ColonnaEreditaProprietarioDaPostazione_internal = New DataGridViewTextBoxColumn
            ColonnaEreditaProprietarioDaPostazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Boolean switch shown as centred text, like the automatic-update and assistance
            ' switches.
            ColonnaEreditaProprietarioDaPostazione_internal.ValueType = True.GetType
            ColonnaEreditaProprietarioDaPostazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaEreditaProprietarioDaPostazione_internal.DefaultCellStyle.Format = ""
            ColonnaEreditaProprietarioDaPostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaEreditaProprietarioDaPostazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaEreditaProprietarioDaPostazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaEreditaProprietarioDaPostazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaEreditaProprietarioDaPostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaEreditaProprietarioDaPostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaEreditaProprietarioDaPostazione_internal)
            Catch ex As Exception

            End Try

          ' Sorting by this header groups all rows with the same switch value together, with False
          ' first in ascending order.
          Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO

            ColonnaEreditaCentriCostoDaProprietario_internal = New DataGridViewTextBoxColumn
            ColonnaEreditaCentriCostoDaProprietario_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Boolean switch shown as centred text, like the column above.
            ColonnaEreditaCentriCostoDaProprietario_internal.ValueType = True.GetType
            ColonnaEreditaCentriCostoDaProprietario_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaEreditaCentriCostoDaProprietario_internal.DefaultCellStyle.Format = ""
            ColonnaEreditaCentriCostoDaProprietario_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaEreditaCentriCostoDaProprietario_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaEreditaCentriCostoDaProprietario_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaEreditaCentriCostoDaProprietario_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaEreditaCentriCostoDaProprietario_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaEreditaCentriCostoDaProprietario_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaEreditaCentriCostoDaProprietario_internal)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO

            ' Image-and-text type, like the other description columns, while the inheritance
            ' switches above are plain text.
            ColonnaDescrizionePostazioneProprietario_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ' DESCRIZIONE_POSTAZIONE_PROPRIETARIO is separate from DESCRIZIONE_POSTAZIONE near the
            ' top of the Select. Each has its own Case and field, and showing one in the table
            ' does not show the other.
            ColonnaDescrizionePostazioneProprietario_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePostazioneProprietario_internal.ValueType = "".GetType
            ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazioneProprietario_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePostazioneProprietario_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizionePostazioneProprietario_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizionePostazioneProprietario_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazioneProprietario_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneProprietario_internal)
            Catch ex As Exception

            End Try

          ' If the cells can be edited, text that does not fit a Byte, such as 256, cannot be
          ' parsed into a value, and the grid raises its DataError event instead of storing it.
          Case IndiceColonnaTabellaHardware.NUMERO_CORE

            ColonnaNumeroCore_internal = New DataGridViewTextBoxColumn
            ColonnaNumeroCore_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Byte, 0 to 255, as for the CPU count.
            ColonnaNumeroCore_internal.ValueType = Byte.MinValue.GetType
            ColonnaNumeroCore_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNumeroCore_internal.DefaultCellStyle.Format = "#,##0"
            ColonnaNumeroCore_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaNumeroCore_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroCore_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroCore_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroCore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroCore_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroCore_internal)
            Catch ex As Exception

            End Try

          ' Example: a count of 4 shows as 4, right-aligned, and sorts numerically when the cells
          ' hold Byte values, so 16 comes after 4.
          Case IndiceColonnaTabellaHardware.NUMERO_VCPU

            ColonnaNumeroVCPU_internal = New DataGridViewTextBoxColumn
            ColonnaNumeroVCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ' Byte, 0 to 255, as for the CPU and core counts.
            ColonnaNumeroVCPU_internal.ValueType = Byte.MinValue.GetType
            ColonnaNumeroVCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNumeroVCPU_internal.DefaultCellStyle.Format = "#,##0"
            ColonnaNumeroVCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaNumeroVCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroVCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroVCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroVCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroVCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU_internal)
            Catch ex As Exception

            End Try

          ' Unlike DESCRIZIONE_FORNITORE_ACQUISTO earlier in the Select, this supplier column is
          ' under the SMALLBUSINESS test below.
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO

            ColonnaDescrizioneFornitoreSupporto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFornitoreSupporto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFornitoreSupporto_internal.ValueType = "".GetType
            ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFornitoreSupporto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides the support supplier column, like the other support
            ' columns above.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' Outside SMALLBUSINESS, visibility is SwMostraColonna.
              ColonnaDescrizioneFornitoreSupporto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' Under SMALLBUSINESS the column is hidden even if the table shows it.
              ColonnaDescrizioneFornitoreSupporto_internal.Visible = False
            End If
            ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto_internal)
            Catch ex As Exception

            End Try

          ' First of two support group type columns, one per level. They are built identically and
          ' differ only in Tag, field and the entries that feed them.
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO

            ColonnaDescrizioneTipoGruppoSupporto1_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneTipoGruppoSupporto1_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneTipoGruppoSupporto1_internal.ValueType = "".GetType
            ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneTipoGruppoSupporto1_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneTipoGruppoSupporto1_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto hides the first-level support group type column regardless of the
            ' column table.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' Any configuration other than SMALLBUSINESS follows the table for the first level.
              ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' SMALLBUSINESS hides the first level.
              ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = False
            End If
            ColonnaDescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1_internal)
            Catch ex As Exception

            End Try

          ' Second support group type level, built like the first one.
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO

            ColonnaDescrizioneTipoGruppoSupporto2_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneTipoGruppoSupporto2_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneTipoGruppoSupporto2_internal.ValueType = "".GetType
            ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneTipoGruppoSupporto2_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneTipoGruppoSupporto2_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto hides the second-level support group type column regardless of the
            ' column table.
            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ' Outside SMALLBUSINESS the table's switch applies.
              ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ' SMALLBUSINESS hides the second level, just as it hides the first.
              ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = False
            End If
            ColonnaDescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2_internal)
            Catch ex As Exception

            End Try

          ' A String text column with its own Case and field, independent of SERIAL_NUMBER and
          ' SERIAL_NUMBER_RILEVATO.
          Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2

            ColonnaSerialNumber2_internal = New DataGridViewTextBoxColumn
            ColonnaSerialNumber2_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaSerialNumber2_internal.ValueType = "".GetType
            ColonnaSerialNumber2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaSerialNumber2_internal.DefaultCellStyle.Format = ""
            ColonnaSerialNumber2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaSerialNumber2_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaSerialNumber2_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaSerialNumber2_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaSerialNumber2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaSerialNumber2_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaSerialNumber2_internal)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.IMEI_2

            ' Second IMEI, text for the same reason as the first.
            ColonnaIMEI2_internal = New DataGridViewTextBoxColumn
            ' The Tag is IMEI_2, which tells this column apart from the IMEI column even if both
            ' entries carry the same header text.
            ColonnaIMEI2_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaIMEI2_internal.ValueType = "".GetType
            ColonnaIMEI2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaIMEI2_internal.DefaultCellStyle.Format = ""
            ColonnaIMEI2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaIMEI2_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaIMEI2_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaIMEI2_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaIMEI2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaIMEI2_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaIMEI2_internal)
            Catch ex As Exception

            End Try

          ' A String text column. A value such as 0420 stays 0420. The field oColonnaPIN_internal
          ' is assigned and added like the others.
          Case IndiceColonnaTabellaHardware.PIN

            oColonnaPIN_internal = New DataGridViewTextBoxColumn
            oColonnaPIN_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            oColonnaPIN_internal.ValueType = "".GetType
            oColonnaPIN_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            oColonnaPIN_internal.DefaultCellStyle.Format = ""
            oColonnaPIN_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            oColonnaPIN_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            oColonnaPIN_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            oColonnaPIN_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            oColonnaPIN_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            oColonnaPIN_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(oColonnaPIN_internal)
            Catch ex As Exception

            End Try

          ' Cases are tested from the top, and the first match wins. Each IndiceColonna value
          ' appears in exactly one Case, so moving this Case, or any other, within the Select
          ' changes nothing. Only positions in ColonnaPerOrdine decide column order.
          Case IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO

            ColonnaDataScadenzaElemento_internal = New DataGridViewTextBoxColumn
            ColonnaDataScadenzaElemento_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataScadenzaElemento_internal.ValueType = Date.Now.GetType
            ColonnaDataScadenzaElemento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' Unlike the other date columns, this one has no Format and is left-aligned. Its
            ' values therefore show as DateTime's default text for the current culture, including
            ' the time part.
            ColonnaDataScadenzaElemento_internal.DefaultCellStyle.Format = ""
            ColonnaDataScadenzaElemento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDataScadenzaElemento_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataScadenzaElemento_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataScadenzaElemento_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataScadenzaElemento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataScadenzaElemento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              ' This is the last Add in the Select. After the Select ends, the loop moves to the
              ' next position whether or not a Case matched.
              GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaElemento_internal)
            Catch ex As Exception

            End Try

        End Select

      End If

    Next

  End Sub

#End Region


End Class

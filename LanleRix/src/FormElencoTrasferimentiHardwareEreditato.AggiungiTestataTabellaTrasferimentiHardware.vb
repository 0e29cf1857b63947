' Builds the columns of the grid GrigliaDatiVB from the layout held in
' TabellaTrasferimentiHardware_internal, visiting its positions from PRIMA_COLONNA to
' ULTIMA_COLONNA. The grid is emptied first, so each call rebuilds the whole set instead of adding
' to it. For each filled position, the entry's IndiceColonna picks the kind of column to create.
' The same entry supplies the header, name and visibility, so the layout object controls column
' order, captions and which columns are shown. The organisation column and the ...Da and ...A
' description columns use DataGridViewImageAndTextColumn from the imported LanleRix.ImageControls
' namespace, while CAUSALE_TRASFERIMENTO, LOGIN_OPERATORE_MODIFICA and DATA_MODIFICA use plain
' text box columns. Each created column is also stored in a form field named after it.
Imports LanleRix.ImageControls

Partial Public Class FormElencoTrasferimentiHardwareEreditato
    Inherits FormElencoTrasferimentiHardwareEreditatoGenerico


    ''' <summary>
    ''' Overrides the member declared in FormElencoTrasferimentiHardwareEreditatoGenerico, so calls
    ''' made through the base type run this version. Column order follows the positions in the
    ''' layout, not the numeric value of IndiceColonna. For example, if the first position holds the
    ''' DATA_MODIFICA entry, the second is Nothing and the third holds DESCRIZIONE_SITO_DA, the grid
    ''' ends with the date column at index 0 and the DESCRIZIONE_SITO_DA column at index 1.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaTrasferimentiHardware()
        ' Removing the existing columns first keeps repeated calls from stacking a second copy of
        ' every column. Without it, a rebuild would double the column count and leave the old
        ' column objects in the grid beside the new ones the fields now point to.
        GrigliaDatiVB.Columns.Clear()
        ' Col is typed as the column-index enum but is used as a position into ColonnaPerOrdine;
        ' the entry found at that position carries its own IndiceColonna, which is what decides
        ' the column kind.
        Dim Col As IndiceColonnaTabellaTrasferimentiHardware
        ' Both bounds are inclusive and the enum steps by one, so every position between the two
        ' constants is visited once, in ascending order, and that is the order in which columns
        ' are appended to the grid.
        For Col = TabellaTrasferimentiHardware_internal.PRIMA_COLONNA To TabellaTrasferimentiHardware_internal.ULTIMA_COLONNA
            ' Empty positions are skipped without adding anything, so gaps collapse: grid column
            ' indexes are packed and differ from the layout positions whenever an earlier position
            ' is Nothing.
            If TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col) IsNot Nothing Then
                ' The case is chosen by the entry's IndiceColonna, not by Col. An entry whose
                ' IndiceColonna matches none of the cases falls through without creating a column.
                ' Two positions holding the same IndiceColonna would each run the same case,
                ' adding two grid columns and leaving the field pointing at the later one.
                Select Case TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IndiceColonna
                    ' The organisation column uses DataGridViewImageAndTextColumn from
                    ' LanleRix.ImageControls; since Columns.Add accepts it, it is a
                    ' DataGridViewColumn, and the properties set below are the standard column and
                    ' cell-style ones.
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' A new column object is created on every call and replaces whatever
                        ' column the field held from an earlier rebuild; the field is assigned
                        ' only when this entry appears in the layout.
                        ColonnaDescrizioneOrganizzazione_internal = New DataGridViewImageAndTextColumn
                        ' Tag receives the same enum value that selected this case, so code
                        ' holding only the column object can tell which logical column it is,
                        ' whatever its position or Name.
                        ColonnaDescrizioneOrganizzazione_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' ValueType is String, taken from the type of an empty string literal; the
                        ' grid uses it as the declared type of this column's cell values.
                        ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType
                        ' The font copies the grid's own font. ORing with FontStyle.Regular, whose
                        ' value is 0, leaves the style unchanged: a Bold grid font (1) gives 1 Or
                        ' 0 = 1, so the cells stay bold, and a regular font stays regular.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' An empty format string means values are shown with their default text,
                        ' with no custom pattern applied.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                        ' MiddleLeft centres content vertically against the left edge of the cell;
                        ' every column built here uses this same alignment.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The header caption comes from the layout entry, so changing
                        ' IntestazioneColonna there changes what the user sees without touching
                        ' this method.
                        ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ' Name is NomeColonna converted to upper case, so for example Abc becomes
                        ' ABC; lookups by name see this upper-case form.
                        ColonnaDescrizioneOrganizzazione_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ' Hidden columns are still created and added, so they take a grid index
                        ' and can hold cell values; SwMostraColonna only decides whether they are
                        ' displayed.
                        ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode instead of
                        ' choosing its own sizing rule.
                        ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' NotSortable stops a header click from sorting rows by this column, and
                        ' no sort glyph is drawn. Every column here gets this setting, so row
                        ' order stays as the code filling the grid leaves it.
                        ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        ' Add appends at the end of the Columns collection, so this column's index
                        ' equals the number of columns already added in this pass.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)
                    ' The ...Da group (area, site, building, floor, room, workstation) repeats the
                    ' organisation case step for step, changing only the field and the Tag value.
                    ' A change to one column's setup has to be copied into every case that should
                    ' share it.
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA
                        ColonnaDescrizioneAreaDa_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneAreaDa_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA
                        ColonnaDescrizioneAreaDa_internal.ValueType = "".GetType
                        ColonnaDescrizioneAreaDa_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneAreaDa_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneAreaDa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneAreaDa_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneAreaDa_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneAreaDa_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneAreaDa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneAreaDa_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaDa_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA
                        ' Each column kind has its own field, so the DESCRIZIONE_SITO_DA column
                        ' and the DESCRIZIONE_SITO_A column built later are held separately even
                        ' though their setup is identical.
                        ColonnaDescrizioneSitoDa_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneSitoDa_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA
                        ColonnaDescrizioneSitoDa_internal.ValueType = "".GetType
                        ColonnaDescrizioneSitoDa_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSitoDa_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSitoDa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSitoDa_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneSitoDa_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneSitoDa_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneSitoDa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSitoDa_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoDa_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA
                        ColonnaDescrizioneBuildingDa_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneBuildingDa_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA
                        ColonnaDescrizioneBuildingDa_internal.ValueType = "".GetType
                        ColonnaDescrizioneBuildingDa_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuildingDa_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuildingDa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuildingDa_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneBuildingDa_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneBuildingDa_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneBuildingDa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuildingDa_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingDa_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA
                        ColonnaDescrizionePianoDa_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePianoDa_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA
                        ColonnaDescrizionePianoDa_internal.ValueType = "".GetType
                        ColonnaDescrizionePianoDa_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePianoDa_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePianoDa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePianoDa_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePianoDa_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePianoDa_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePianoDa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePianoDa_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoDa_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA
                        ColonnaDescrizioneRoomDa_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneRoomDa_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA
                        ColonnaDescrizioneRoomDa_internal.ValueType = "".GetType
                        ColonnaDescrizioneRoomDa_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoomDa_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoomDa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoomDa_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneRoomDa_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneRoomDa_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneRoomDa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoomDa_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomDa_internal)
                    ' DESCRIZIONE_POSTAZIONE_DA closes the ...Da group. A layout can therefore
                    ' produce at most one organisation column and up to six description columns
                    ' for each of the Da and A groups.
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA
                        ColonnaDescrizionePostazioneDa_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePostazioneDa_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA
                        ColonnaDescrizionePostazioneDa_internal.ValueType = "".GetType
                        ColonnaDescrizionePostazioneDa_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneDa_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneDa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneDa_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePostazioneDa_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePostazioneDa_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePostazioneDa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneDa_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneDa_internal)
                    ' The ...A group mirrors the ...Da group one for one with its own fields.
                    ' Where its columns sit relative to the ...Da columns depends only on their
                    ' positions in the layout.
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A
                        ColonnaDescrizioneAreaA_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneAreaA_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A
                        ColonnaDescrizioneAreaA_internal.ValueType = "".GetType
                        ColonnaDescrizioneAreaA_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneAreaA_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneAreaA_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneAreaA_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneAreaA_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneAreaA_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneAreaA_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneAreaA_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaA_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A
                        ColonnaDescrizioneSitoA_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneSitoA_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A
                        ColonnaDescrizioneSitoA_internal.ValueType = "".GetType
                        ColonnaDescrizioneSitoA_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSitoA_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSitoA_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSitoA_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneSitoA_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneSitoA_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneSitoA_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSitoA_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoA_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A
                        ColonnaDescrizioneBuildingA_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneBuildingA_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A
                        ColonnaDescrizioneBuildingA_internal.ValueType = "".GetType
                        ColonnaDescrizioneBuildingA_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuildingA_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuildingA_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuildingA_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneBuildingA_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneBuildingA_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneBuildingA_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuildingA_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingA_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A
                        ColonnaDescrizionePianoA_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePianoA_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A
                        ColonnaDescrizionePianoA_internal.ValueType = "".GetType
                        ColonnaDescrizionePianoA_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePianoA_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePianoA_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePianoA_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePianoA_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePianoA_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePianoA_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePianoA_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoA_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A
                        ColonnaDescrizioneRoomA_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneRoomA_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A
                        ColonnaDescrizioneRoomA_internal.ValueType = "".GetType
                        ColonnaDescrizioneRoomA_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoomA_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoomA_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoomA_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneRoomA_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneRoomA_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneRoomA_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoomA_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomA_internal)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A
                        ColonnaDescrizionePostazioneA_internal = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePostazioneA_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A
                        ColonnaDescrizionePostazioneA_internal.ValueType = "".GetType
                        ColonnaDescrizionePostazioneA_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneA_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneA_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneA_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePostazioneA_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePostazioneA_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePostazioneA_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneA_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneA_internal)
                    ' CAUSALE_TRASFERIMENTO gets a plain DataGridViewTextBoxColumn rather than the
                    ' image-and-text type, so its cells hold text only. Its field has to accept a
                    ' DataGridViewTextBoxColumn.
                    Case IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO
                        ColonnaCausaleTrasferimento_internal = New DataGridViewTextBoxColumn
                        ColonnaCausaleTrasferimento_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO
                        ColonnaCausaleTrasferimento_internal.ValueType = "".GetType
                        ColonnaCausaleTrasferimento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaCausaleTrasferimento_internal.DefaultCellStyle.Format = ""
                        ColonnaCausaleTrasferimento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaCausaleTrasferimento_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaCausaleTrasferimento_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaCausaleTrasferimento_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaCausaleTrasferimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaCausaleTrasferimento_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaCausaleTrasferimento_internal)
                    ' LOGIN_OPERATORE_MODIFICA uses the same text box setup as the previous case,
                    ' differing only in its field and Tag.
                    Case IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA
                        ColonnaLoginOperatoreModifica_internal = New DataGridViewTextBoxColumn
                        ColonnaLoginOperatoreModifica_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA
                        ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaLoginOperatoreModifica_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaLoginOperatoreModifica_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica_internal)
                    ' DATA_MODIFICA still declares a String ValueType, but unlike every other case
                    ' it gets a non-empty display format.
                    Case IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA
                        ColonnaDataModifica_internal = New DataGridViewTextBoxColumn
                        ColonnaDataModifica_internal.Tag = IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA
                        ColonnaDataModifica_internal.ValueType = "".GetType
                        ColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The pattern is read from ChiaviRegistro_public.FormatoDataOraBreve when
                        ' the header is built, so a later change to that value only shows after
                        ' this method runs again. The grid applies a format string only to cell
                        ' values that support formatting, such as DateTime; values already held as
                        ' text are shown as they are.
                        ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataModifica_internal.HeaderText = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDataModifica_internal.Name = UCase(TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDataModifica_internal.Visible = TabellaTrasferimentiHardware_internal.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.NotSortable
                        ' After the loop, the grid holds exactly one column for each non-empty
                        ' layout position whose IndiceColonna matches a case, in position order.
                        ' Fields for kinds absent from the layout are left untouched by this pass.
                        GrigliaDatiVB.Columns.Add(ColonnaDataModifica_internal)
                End Select
            End If
        Next
    End Sub

End Class

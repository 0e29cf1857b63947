' Builds the columns of the transfer grid GrigliaDatiVB from the layout object
' TabellaTrasferimentiHardwarePerPostazioneInterno_internal, overriding the base form's
' AggiungiTestataTabellaTrasferimentiHardwarePerPostazione. The grid is emptied first. The
' layout's positions are then walked in order, and each occupied position yields a column whose
' kind follows the entry's identity: image-and-text columns for organisation, device and place
' descriptions, and plain text columns for reasons, operator logins and dates. Each column takes
' its header, name and visibility from its layout entry and its font from the grid. It is stored
' in a per-identity field of the partial class before it is appended. The layout must be filled
' before the call, because it is read at each position while the loop runs, and the per-identity
' fields are state the rest of the class can reach.
Imports LanleRix.ImageControls

Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato

  Inherits FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico

#Region " METODI "

#Region " PULSANTIERA "

#End Region

#Region " FORM "

#Region " GRIGLIA DATI "

  ''' <summary>
  ''' Rebuilds every grid column from the configured table layout. Grid order follows the layout's
  ''' positions, not the order of the Case branches below. For example, if the layout puts
  ''' DATA_CARICAMENTO at the first position and DESCRIZIONE_HARDWARE at the second, the load date
  ''' shows first.
  ''' </summary>
  Public Overrides Sub AggiungiTestataTabellaTrasferimentiHardwarePerPostazione()
    ' Clearing first keeps repeated calls from stacking a second set of columns onto the
    ' previous one. The previous column objects leave the grid here even while the Colonna
    ' fields still point at them.
    GrigliaDatiVB.Columns.Clear()

    ' The loop variable walks layout positions from PRIMA_COLONNA to ULTIMA_COLONNA. It is
    ' passed to ColonnaPerOrdine as a position, while the column's identity comes from that
    ' entry's own IndiceColonna.
    For IndiceColonna As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.PRIMA_COLONNA To TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ULTIMA_COLONNA
      ' A position with no configured column is skipped, so gaps in the layout leave no empty
      ' grid column and shift later columns left.
      If TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna) IsNot Nothing Then
        ' Branches on the identity stored at this position. An identity with no matching Case
        ' adds nothing and raises no error. If the layout lists the same identity at two
        ' positions, two columns are added and the field keeps the second.
        Select Case TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
          ' Select Case compares the enum value, and only the first matching Case runs. Each Case
          ' follows the same sequence: create the column, set its properties, then call Add last.
          ' The grid therefore only receives a column that is already fully configured.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ORGANIZZAZIONE
            ' A Colonna field is only reassigned when its identity appears in the layout. After
            ' a rebuild without it, the field still holds whatever it held before: a column
            ' already removed by Clear, or Nothing if it was never built.
            ColonnaDescrizioneOrganizzazione_internal = New DataGridViewImageAndTextColumn()
            ' Tag carries the column's layout identity, independent of the header text and of
            ' the Name set below.
            ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ' The declared cell value type is String for every column built here.
            ColonnaDescrizioneOrganizzazione_internal.ValueType = New String("").GetType()
            ' FontStyle.Regular is zero, so the Or leaves the grid font's style unchanged. The
            ' cell font is a new Font with the grid's family, size and style.
            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' An empty format string leaves cell values shown through their default text
            ' conversion.
            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
            ' MiddleLeft centres the content vertically and keeps it against the left edge. Every
            ' column built in this method uses it, dates included, so no column is right-aligned.
            ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Header text comes from the layout, so headings change with configuration and not
            ' with code.
            ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' Name is stored upper-cased, so any ordinal comparison against a column Name must
            ' use the upper-case form of the layout name.
            ColonnaDescrizioneOrganizzazione_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ' Hidden columns are still created and added, so they keep their place in Columns
            ' and can be shown later without a rebuild.
            ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ' NotSet makes the column follow the grid's own AutoSizeColumnsMode.
            ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Automatic lets a header click sort the column. When the grid is bound, the sort
            ' goes through the data source.
            ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' Add order sets the initial display order, which is why the layout's position order
            ' decides where the column appears.
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)
          ' Matched when the entry at this position carries the device identity. Only this branch
          ' reassigns ColonnaDescrizioneHardware_internal.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_HARDWARE
            ' The device description uses the same image-and-text column type and settings as
            ' the organisation column.
            ColonnaDescrizioneHardware_internal = New DataGridViewImageAndTextColumn()
            ' Tag is set before Add, so anything raised while the column joins the grid can
            ' already read its identity.
            ColonnaDescrizioneHardware_internal.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ' New String("").GetType() builds an empty string only to read its runtime type. The
            ' result is the same Type object that GetType(String) would give.
            ColonnaDescrizioneHardware_internal.ValueType = New String("").GetType()
            ' A font set explicitly on a column's cell style overrides the inherited one. A later
            ' change to GrigliaDatiVB.Font therefore does not reach this column until the columns
            ' are rebuilt.
            ColonnaDescrizioneHardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneHardware_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' The header comes from IntestazioneColonna of the same entry that supplied the
            ' identity. Two entries with the same identity could therefore show different
            ' headings.
            ColonnaDescrizioneHardware_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' Worked example of the upper-casing: a layout name of "DescrizioneHardware" is stored
            ' as "DESCRIZIONEHARDWARE".
            ColonnaDescrizioneHardware_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ' Visibility is read once per rebuild. Changing SwMostraColonna afterwards has no
            ' effect on screen until this method runs again or Visible is set directly.
            ColonnaDescrizioneHardware_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ' With NotSet, a later change to the grid's AutoSizeColumnsMode also resizes this
            ' column, without any code touching the column again.
            ColonnaDescrizioneHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' When the grid is unbound, a header click with Automatic sort orders the rows by
            ' comparing this column's cell values.
            ColonnaDescrizioneHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' Columns.Add appends at the next index. If the organisation column was added first,
            ' this column gets Index 1.
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware_internal)
            'Carico
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_CARICAMENTO
            ' Load-side place columns (area, site, building, floor, room, workstation) share the
            ' image-and-text column type and the settings used above. Only the field they are
            ' stored in differs.
            ColonnaDescrizioneAreaCaricamento_internal = New DataGridViewImageAndTextColumn()
            ' Tag holds the layout identity here too, as for the organisation and device
            ' columns.
            ColonnaDescrizioneAreaCaricamento_internal.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ' ValueType is the type the grid uses when it parses edited text back into a cell
            ' value. Declaring String keeps edited place descriptions as text.
            ColonnaDescrizioneAreaCaricamento_internal.ValueType = New String("").GetType()
            ' The font is built the same way as for the columns above, so every description
            ' matches the grid font as it was at build time.
            ColonnaDescrizioneAreaCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneAreaCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneAreaCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Load and unload places are separate layout entries with their own headers, so the
            ' layout alone decides how the two sides are told apart on screen.
            ColonnaDescrizioneAreaCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' Name comes from NomeColonna and the header from IntestazioneColonna. Renaming a
            ' heading in the layout therefore leaves the name used for lookups unchanged.
            ColonnaDescrizioneAreaCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneAreaCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneAreaCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneAreaCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' Suppose the layout lists organisation, hardware and then this area. The area lands
            ' at Index 2, and any empty positions between them add nothing.
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaCaricamento_internal)
          ' The site branch repeats the area branch exactly, except that it writes
          ' ColonnaDescrizioneSitoCaricamento_internal.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_CARICAMENTO
            ColonnaDescrizioneSitoCaricamento_internal = New DataGridViewImageAndTextColumn()
            ' Site keeps its identity in Tag, as the area does. The value stored is the enum
            ' member itself, not its text or its position.
            ColonnaDescrizioneSitoCaricamento_internal.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneSitoCaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizioneSitoCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneSitoCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneSitoCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneSitoCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' UCase is applied on every build, so the stored Name never depends on the letter case
            ' used in the layout configuration.
            ColonnaDescrizioneSitoCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneSitoCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneSitoCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneSitoCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoCaricamento_internal)
          ' The building, floor and room branches repeat the site branch. Only the field they
          ' write changes.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_CARICAMENTO
            ColonnaDescrizioneBuildingCaricamento_internal = New DataGridViewImageAndTextColumn()
            ' Building is the third load-side place that carries its identity in Tag.
            ColonnaDescrizioneBuildingCaricamento_internal.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneBuildingCaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizioneBuildingCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneBuildingCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneBuildingCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneBuildingCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneBuildingCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneBuildingCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneBuildingCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneBuildingCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingCaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_CARICAMENTO
            ColonnaDescrizionePianoCaricamento_internal = New DataGridViewImageAndTextColumn()
            ' The load floor column keeps a Tag. A search by Tag therefore finds the load floor
            ' but not the unload floor, which has none.
            ColonnaDescrizionePianoCaricamento_internal.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizionePianoCaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizionePianoCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePianoCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePianoCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePianoCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizionePianoCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePianoCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePianoCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePianoCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoCaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_CARICAMENTO
            ColonnaDescrizioneRoomCaricamento_internal = New DataGridViewImageAndTextColumn()
            ' Room is the last load-side place to set Tag. The load workstation column that
            ' follows does not set one.
            ColonnaDescrizioneRoomCaricamento_internal.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneRoomCaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizioneRoomCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneRoomCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneRoomCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneRoomCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneRoomCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneRoomCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneRoomCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneRoomCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' A room column added after a hidden column still follows it in Columns, because
            ' hidden columns count toward Index.
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomCaricamento_internal)
          ' Matched for the load workstation. Apart from Tag, this branch matches the room branch
          ' above in column type and settings.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_CARICAMENTO
            ' Unlike the load-side place columns above it, this column gets no Tag. Code that
            ' reads Tag gets Nothing for it.
            ColonnaDescrizionePostazioneCaricamento_internal = New DataGridViewImageAndTextColumn()
            ColonnaDescrizionePostazioneCaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizionePostazioneCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazioneCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazioneCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazioneCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' With no Tag, the upper-cased Name is the only identity this column carries inside
            ' the grid, besides the field that holds it.
            ColonnaDescrizionePostazioneCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePostazioneCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePostazioneCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazioneCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneCaricamento_internal)
            'Scarico
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_SCARICAMENTO
            ' Unload-side place columns mirror the load-side ones, each in its own field. None
            ' of them sets Tag, so they carry Nothing there.
            ColonnaDescrizioneAreaScaricamento_internal = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneAreaScaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizioneAreaScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneAreaScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneAreaScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneAreaScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' Unload-side columns have no Tag, so they can only be found by Name or through their
            ' fields, such as ColonnaDescrizioneAreaScaricamento_internal.
            ColonnaDescrizioneAreaScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneAreaScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneAreaScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneAreaScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaScaricamento_internal)
          ' The unload site, building, floor, room and workstation branches below repeat the
          ' unload area branch. Each writes a different field.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_SCARICAMENTO
            ColonnaDescrizioneSitoScaricamento_internal = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneSitoScaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizioneSitoScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneSitoScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneSitoScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneSitoScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneSitoScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneSitoScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneSitoScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneSitoScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoScaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_SCARICAMENTO
            ColonnaDescrizioneBuildingScaricamento_internal = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneBuildingScaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizioneBuildingScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneBuildingScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneBuildingScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneBuildingScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneBuildingScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneBuildingScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneBuildingScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneBuildingScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' Each listed unload place is appended in layout order. If the layout mixes the two
            ' sides, unload places are interleaved with load places.
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingScaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_SCARICAMENTO
            ColonnaDescrizionePianoScaricamento_internal = New DataGridViewImageAndTextColumn()
            ColonnaDescrizionePianoScaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizionePianoScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePianoScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePianoScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePianoScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizionePianoScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePianoScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePianoScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePianoScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoScaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_SCARICAMENTO
            ColonnaDescrizioneRoomScaricamento_internal = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneRoomScaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizioneRoomScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneRoomScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizioneRoomScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneRoomScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneRoomScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneRoomScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneRoomScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneRoomScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomScaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_SCARICAMENTO
            ColonnaDescrizionePostazioneScaricamento_internal = New DataGridViewImageAndTextColumn()
            ColonnaDescrizionePostazioneScaricamento_internal.ValueType = New String("").GetType()
            ColonnaDescrizionePostazioneScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazioneScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazioneScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazioneScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizionePostazioneScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePostazioneScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePostazioneScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazioneScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' If the layout lists all twelve place columns, six per side, they alone add twelve
            ' entries to Columns, hidden ones included.
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneScaricamento_internal)
          ' DataGridViewTextBoxColumn is the standard Windows Forms text column. The reasons, the
          ' operator logins and the dates all use it instead of the image-and-text type.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_CARICAMENTO
            ' Reasons use a plain text column, so no image is drawn beside the text as it is in
            ' the place columns.
            ColonnaCausaleCaricamento_internal = New DataGridViewTextBoxColumn()
            ' No Tag is assigned here either, so both reason columns are identified only by Name
            ' and by their fields.
            ColonnaCausaleCaricamento_internal.ValueType = New String("").GetType()
            ColonnaCausaleCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaCausaleCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaCausaleCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' The reason heading comes from the layout, like every other heading. An empty
            ' IntestazioneColonna leaves a blank header cell.
            ColonnaCausaleCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaCausaleCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaCausaleCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaCausaleCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaCausaleCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaCausaleCaricamento_internal)
          ' The unload reason is placed by the layout independently of the load reason, so the two
          ' need not sit side by side.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_SCARICAMENTO
            ' Same plain text settings as the load reason, stored in its own field.
            ColonnaCausaleScaricamento_internal = New DataGridViewTextBoxColumn()
            ColonnaCausaleScaricamento_internal.ValueType = New String("").GetType()
            ColonnaCausaleScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaCausaleScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaCausaleScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaCausaleScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaCausaleScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ' The unload reason's visibility is independent of the load reason's, so the layout
            ' can show one and hide the other.
            ColonnaCausaleScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaCausaleScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaCausaleScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaCausaleScaricamento_internal)
          ' The load operator login has the same column type and settings as the reason columns,
          ' including having no Tag.
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_CARICAMENTO
            ' The operator login is shown as plain text with no format string.
            ColonnaLoginOperatoreCaricamento_internal = New DataGridViewTextBoxColumn()
            ' As with the reasons, this column gets no Tag, so only its Name and its field
            ' identify it.
            ColonnaLoginOperatoreCaricamento_internal.ValueType = New String("").GetType()
            ColonnaLoginOperatoreCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreCaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaLoginOperatoreCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaLoginOperatoreCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaLoginOperatoreCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_CARICAMENTO
            ' The date columns are plain text columns. They differ from the others only in the
            ' format string assigned below.
            ColonnaDataCaricamento_internal = New DataGridViewTextBoxColumn()
            ' ValueType stays String even for a date. The declared type governs how edited text is
            ' parsed, while the format string acts on the value actually stored in each cell.
            ColonnaDataCaricamento_internal.ValueType = New String("").GetType()
            ColonnaDataCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' The format comes from ChiaviRegistro.FormatoDataOraBreve. A format string applies
            ' only to cell values that are formattable, such as DateTime; a value that is
            ' already a String is shown unchanged.
            ColonnaDataCaricamento_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDataCaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDataCaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDataCaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDataCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' For string cell values, automatic sorting compares text, so dates stored as text
            ' sort by their characters rather than by time. DateTime values compare as dates.
            ColonnaDataCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDataCaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_SCARICAMENTO
            ' Same settings as the load operator login, kept in a separate field for the unload
            ' side.
            ColonnaLoginOperatoreScaricamento_internal = New DataGridViewTextBoxColumn()
            ColonnaLoginOperatoreScaricamento_internal.ValueType = New String("").GetType()
            ColonnaLoginOperatoreScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreScaricamento_internal.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' Only Name is upper-cased. HeaderText and the cell values keep whatever case the
            ' layout and the data supply.
            ColonnaLoginOperatoreScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaLoginOperatoreScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaLoginOperatoreScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreScaricamento_internal)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_SCARICAMENTO
            ' Mirrors the load date column: plain text column with the short date-time format.
            ColonnaDataScaricamento_internal = New DataGridViewTextBoxColumn()
            ColonnaDataScaricamento_internal.ValueType = New String("").GetType()
            ColonnaDataScaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' Uses the same format source as the load date, so both dates always display alike.
            ColonnaDataScaricamento_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            ColonnaDataScaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDataScaricamento_internal.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDataScaricamento_internal.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ' The unload date can be hidden while the load date stays visible, because each column
            ' reads its own SwMostraColonna.
            ColonnaDataScaricamento_internal.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDataScaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataScaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
            ' After the loop, the column count equals the number of occupied positions whose
            ' identity matches a Case. Each such position adds exactly one column.
            GrigliaDatiVB.Columns.Add(ColonnaDataScaricamento_internal)
        End Select
      End If
    Next
  End Sub

#End Region

#End Region

#End Region

End Class

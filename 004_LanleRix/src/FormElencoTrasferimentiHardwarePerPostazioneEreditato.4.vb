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
    For IndiceColonna As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione = TabellaTrasferimentiHardwarePerPostazioneInterno.PRIMA_COLONNA To TabellaTrasferimentiHardwarePerPostazioneInterno.ULTIMA_COLONNA
      ' A position with no configured column is skipped, so gaps in the layout leave no empty
      ' grid column and shift later columns left.
      If TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna) IsNot Nothing Then
        ' Branches on the identity stored at this position. An identity with no matching Case
        ' adds nothing and raises no error. If the layout lists the same identity at two
        ' positions, two columns are added and the field keeps the second.
        Select Case TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ORGANIZZAZIONE
            ' A Colonna field is only reassigned when its identity appears in the layout. After
            ' a rebuild without it, the field still holds whatever it held before: a column
            ' already removed by Clear, or Nothing if it was never built.
            ColonnaDescrizioneOrganizzazione = New DataGridViewImageAndTextColumn()
            ' Tag carries the column's layout identity, independent of the header text and of
            ' the Name set below.
            ColonnaDescrizioneOrganizzazione.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ' The declared cell value type is String for every column built here.
            ColonnaDescrizioneOrganizzazione.ValueType = New String("").GetType()
            ' FontStyle.Regular is zero, so the Or leaves the grid font's style unchanged. The
            ' cell font is a new Font with the grid's family, size and style.
            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' An empty format string leaves cell values shown through their default text
            ' conversion.
            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Header text comes from the layout, so headings change with configuration and not
            ' with code.
            ColonnaDescrizioneOrganizzazione.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ' Name is stored upper-cased, so any ordinal comparison against a column Name must
            ' use the upper-case form of the layout name.
            ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ' Hidden columns are still created and added, so they keep their place in Columns
            ' and can be shown later without a rebuild.
            ColonnaDescrizioneOrganizzazione.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ' NotSet makes the column follow the grid's own AutoSizeColumnsMode.
            ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Automatic lets a header click sort the column. When the grid is bound, the sort
            ' goes through the data source.
            ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
            ' Add order sets the initial display order, which is why the layout's position order
            ' decides where the column appears.
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_HARDWARE
            ' The device description uses the same image-and-text column type and settings as
            ' the organisation column.
            ColonnaDescrizioneHardware = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneHardware.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneHardware.ValueType = New String("").GetType()
            ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneHardware.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneHardware.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneHardware.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)
            'Carico
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_CARICAMENTO
            ' Load-side place columns (area, site, building, floor, room, workstation) share the
            ' image-and-text column type and the settings used above. Only the field they are
            ' stored in differs.
            ColonnaDescrizioneAreaCaricamento = New DataGridViewImageAndTextColumn()
            ' Tag holds the layout identity here too, as for the organisation and device
            ' columns.
            ColonnaDescrizioneAreaCaricamento.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneAreaCaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneAreaCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneAreaCaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneAreaCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneAreaCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneAreaCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneAreaCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneAreaCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneAreaCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_CARICAMENTO
            ColonnaDescrizioneSitoCaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneSitoCaricamento.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneSitoCaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneSitoCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneSitoCaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneSitoCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneSitoCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneSitoCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneSitoCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneSitoCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneSitoCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_CARICAMENTO
            ColonnaDescrizioneBuildingCaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneBuildingCaricamento.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneBuildingCaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneBuildingCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneBuildingCaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneBuildingCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneBuildingCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneBuildingCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneBuildingCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneBuildingCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneBuildingCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_CARICAMENTO
            ColonnaDescrizionePianoCaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizionePianoCaricamento.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizionePianoCaricamento.ValueType = New String("").GetType()
            ColonnaDescrizionePianoCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePianoCaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizionePianoCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePianoCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizionePianoCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePianoCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePianoCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePianoCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_CARICAMENTO
            ColonnaDescrizioneRoomCaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneRoomCaricamento.Tag = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
            ColonnaDescrizioneRoomCaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneRoomCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneRoomCaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneRoomCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneRoomCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneRoomCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneRoomCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneRoomCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneRoomCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_CARICAMENTO
            ' Unlike the load-side place columns above it, this column gets no Tag. Code that
            ' reads Tag gets Nothing for it.
            ColonnaDescrizionePostazioneCaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizionePostazioneCaricamento.ValueType = New String("").GetType()
            ColonnaDescrizionePostazioneCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazioneCaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazioneCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazioneCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizionePostazioneCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePostazioneCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePostazioneCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazioneCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneCaricamento)
            'Scarico
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_SCARICAMENTO
            ' Unload-side place columns mirror the load-side ones, each in its own field. None
            ' of them sets Tag, so they carry Nothing there.
            ColonnaDescrizioneAreaScaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneAreaScaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneAreaScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneAreaScaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneAreaScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneAreaScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneAreaScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneAreaScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneAreaScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneAreaScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_SCARICAMENTO
            ColonnaDescrizioneSitoScaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneSitoScaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneSitoScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneSitoScaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneSitoScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneSitoScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneSitoScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneSitoScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneSitoScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneSitoScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_SCARICAMENTO
            ColonnaDescrizioneBuildingScaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneBuildingScaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneBuildingScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneBuildingScaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneBuildingScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneBuildingScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneBuildingScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneBuildingScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneBuildingScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneBuildingScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_SCARICAMENTO
            ColonnaDescrizionePianoScaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizionePianoScaricamento.ValueType = New String("").GetType()
            ColonnaDescrizionePianoScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePianoScaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizionePianoScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePianoScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizionePianoScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePianoScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePianoScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePianoScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_SCARICAMENTO
            ColonnaDescrizioneRoomScaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizioneRoomScaricamento.ValueType = New String("").GetType()
            ColonnaDescrizioneRoomScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneRoomScaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizioneRoomScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneRoomScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizioneRoomScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizioneRoomScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizioneRoomScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneRoomScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_SCARICAMENTO
            ColonnaDescrizionePostazioneScaricamento = New DataGridViewImageAndTextColumn()
            ColonnaDescrizionePostazioneScaricamento.ValueType = New String("").GetType()
            ColonnaDescrizionePostazioneScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazioneScaricamento.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazioneScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazioneScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDescrizionePostazioneScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDescrizionePostazioneScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDescrizionePostazioneScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazioneScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_CARICAMENTO
            ' Reasons use a plain text column, so no image is drawn beside the text as it is in
            ' the place columns.
            ColonnaCausaleCaricamento = New DataGridViewTextBoxColumn()
            ColonnaCausaleCaricamento.ValueType = New String("").GetType()
            ColonnaCausaleCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaCausaleCaricamento.DefaultCellStyle.Format = ""
            ColonnaCausaleCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaCausaleCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaCausaleCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaCausaleCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaCausaleCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaCausaleCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaCausaleCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_SCARICAMENTO
            ' Same plain text settings as the load reason, stored in its own field.
            ColonnaCausaleScaricamento = New DataGridViewTextBoxColumn()
            ColonnaCausaleScaricamento.ValueType = New String("").GetType()
            ColonnaCausaleScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaCausaleScaricamento.DefaultCellStyle.Format = ""
            ColonnaCausaleScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaCausaleScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaCausaleScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaCausaleScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaCausaleScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaCausaleScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaCausaleScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_CARICAMENTO
            ' The operator login is shown as plain text with no format string.
            ColonnaLoginOperatoreCaricamento = New DataGridViewTextBoxColumn()
            ColonnaLoginOperatoreCaricamento.ValueType = New String("").GetType()
            ColonnaLoginOperatoreCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreCaricamento.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaLoginOperatoreCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaLoginOperatoreCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaLoginOperatoreCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_CARICAMENTO
            ' The date columns are plain text columns. They differ from the others only in the
            ' format string assigned below.
            ColonnaDataCaricamento = New DataGridViewTextBoxColumn()
            ColonnaDataCaricamento.ValueType = New String("").GetType()
            ColonnaDataCaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' The format comes from ChiaviRegistro.FormatoDataOraBreve. A format string applies
            ' only to cell values that are formattable, such as DateTime; a value that is
            ' already a String is shown unchanged.
            ColonnaDataCaricamento.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataCaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDataCaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDataCaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDataCaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDataCaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataCaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDataCaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_SCARICAMENTO
            ' Same settings as the load operator login, kept in a separate field for the unload
            ' side.
            ColonnaLoginOperatoreScaricamento = New DataGridViewTextBoxColumn()
            ColonnaLoginOperatoreScaricamento.ValueType = New String("").GetType()
            ColonnaLoginOperatoreScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreScaricamento.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaLoginOperatoreScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaLoginOperatoreScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaLoginOperatoreScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreScaricamento)
          Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_SCARICAMENTO
            ' Mirrors the load date column: plain text column with the short date-time format.
            ColonnaDataScaricamento = New DataGridViewTextBoxColumn()
            ColonnaDataScaricamento.ValueType = New String("").GetType()
            ColonnaDataScaricamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' Uses the same format source as the load date, so both dates always display alike.
            ColonnaDataScaricamento.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataScaricamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDataScaricamento.HeaderText = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
            ColonnaDataScaricamento.Name = UCase(TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
            ColonnaDataScaricamento.Visible = TabellaTrasferimentiHardwarePerPostazioneInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
            ColonnaDataScaricamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataScaricamento.SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaDataScaricamento)
        End Select
      End If
    Next
  End Sub

#End Region

#End Region

#End Region

End Class

Imports LanleRix.ImageControls

Partial Public Class FormElencoTrasferimentiHardwareEreditato
    Inherits FormElencoTrasferimentiHardwareEreditatoGenerico


    ''' <summary>
    ''' Rebuilds every grid column from the table layout. The layout sets position, header, name and
    ''' visibility. The IndiceColonna of each slot picks which column is built and which form field
    ''' ends up holding it.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaTrasferimentiHardware()
        ' Clearing first lets the method run again after the layout changes without duplicating
        ' columns. Fields for columns present in the layout are then replaced by new objects. A
        ' field whose column is absent keeps pointing at a column removed here.
        GrigliaDatiVB.Columns.Clear()
        Dim Col As IndiceColonnaTabellaTrasferimentiHardware
        ' Col is typed as the column enum but is used here as a position in the layout, not as a
        ' column identity. It walks every position from first to last, so columns are appended in
        ' display order.
        For Col = TabellaTrasferimentiHardware.PRIMA_COLONNA To TabellaTrasferimentiHardware.ULTIMA_COLONNA
            ' Slots left empty by the layout are skipped, so the grid can have fewer columns than
            ' there are slots, and grid column indexes need not match slot positions. With the
            ' third slot empty, the column from the fourth slot lands at grid index 2.
            If TabellaTrasferimentiHardware.ColonnaPerOrdine(Col) IsNot Nothing Then
                ' Dispatch goes by IndiceColonna, not by the slot, so the layout can place any
                ' column at any position. A value with no matching Case adds nothing and raises no
                ' error. If two slots carry the same IndiceColonna, both columns are added and the
                ' field keeps only the later one.
                Select Case TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IndiceColonna
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' The organization column and all location columns, both source and
                        ' destination, use the image-and-text column type. The reason, operator
                        ' login and edit date columns use plain text box columns.
                        ColonnaDescrizioneOrganizzazione = New DataGridViewImageAndTextColumn
                        ' The Tag holds the enum value, so code can tell which column this is
                        ' without relying on its Name or its index. The Name comes from the
                        ' layout, and the index depends on order and empty slots.
                        ColonnaDescrizioneOrganizzazione.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' Every column, including the edit date, declares String as its value
                        ' type.
                        ColonnaDescrizioneOrganizzazione.ValueType = "".GetType
                        ' FontStyle.Regular is 0, so the Or leaves the grid's style as it is. A
                        ' Bold grid font gives a Bold column font, and Bold Or Regular is still
                        ' just Bold. Each column gets its own Font object built from the grid's
                        ' current font.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' An empty format string applies no formatting, so the cell text is shown
                        ' as stored.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ' Names are stored upper-case, so code that compares Name as a plain
                        ' string must compare against upper-case text.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ' A hidden column is still added, so its Tag, Name and cells stay
                        ' reachable from code. Only SwMostraColonna decides whether the user sees
                        ' it.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode instead of
                        ' sizing itself.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Every column is built NotSortable, so header clicks never reorder rows.
                        ' Rows keep the order in which they are filled unless code sorts them.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.NotSortable
                        ' Columns.Add appends, so the grid's column order is the order in which
                        ' the layout slots are visited.
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA
                        ' Source location columns follow: area, then site, building, floor, room
                        ' and workstation. Each gets the same setup as the organization column.
                        ColonnaDescrizioneAreaDa = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneAreaDa.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA
                        ColonnaDescrizioneAreaDa.ValueType = "".GetType
                        ColonnaDescrizioneAreaDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneAreaDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneAreaDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneAreaDa.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneAreaDa.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneAreaDa.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneAreaDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneAreaDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaDa)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA
                        ColonnaDescrizioneSitoDa = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneSitoDa.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA
                        ColonnaDescrizioneSitoDa.ValueType = "".GetType
                        ColonnaDescrizioneSitoDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSitoDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSitoDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSitoDa.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneSitoDa.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneSitoDa.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneSitoDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSitoDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoDa)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA
                        ColonnaDescrizioneBuildingDa = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneBuildingDa.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA
                        ColonnaDescrizioneBuildingDa.ValueType = "".GetType
                        ColonnaDescrizioneBuildingDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuildingDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuildingDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuildingDa.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneBuildingDa.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneBuildingDa.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneBuildingDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuildingDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingDa)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA
                        ColonnaDescrizionePianoDa = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePianoDa.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA
                        ColonnaDescrizionePianoDa.ValueType = "".GetType
                        ColonnaDescrizionePianoDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePianoDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePianoDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePianoDa.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePianoDa.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePianoDa.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePianoDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePianoDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoDa)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA
                        ColonnaDescrizioneRoomDa = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneRoomDa.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA
                        ColonnaDescrizioneRoomDa.ValueType = "".GetType
                        ColonnaDescrizioneRoomDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoomDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoomDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoomDa.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneRoomDa.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneRoomDa.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneRoomDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoomDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomDa)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA
                        ColonnaDescrizionePostazioneDa = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePostazioneDa.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA
                        ColonnaDescrizionePostazioneDa.ValueType = "".GetType
                        ColonnaDescrizionePostazioneDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneDa.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePostazioneDa.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePostazioneDa.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePostazioneDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneDa)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A
                        ' Destination location columns repeat the source setup field by field.
                        ' Only the field, the Tag value and the layout entry differ.
                        ColonnaDescrizioneAreaA = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneAreaA.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A
                        ColonnaDescrizioneAreaA.ValueType = "".GetType
                        ColonnaDescrizioneAreaA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneAreaA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneAreaA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneAreaA.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneAreaA.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneAreaA.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneAreaA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneAreaA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaA)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A
                        ColonnaDescrizioneSitoA = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneSitoA.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A
                        ColonnaDescrizioneSitoA.ValueType = "".GetType
                        ColonnaDescrizioneSitoA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSitoA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSitoA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSitoA.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneSitoA.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneSitoA.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneSitoA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSitoA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoA)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A
                        ColonnaDescrizioneBuildingA = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneBuildingA.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A
                        ColonnaDescrizioneBuildingA.ValueType = "".GetType
                        ColonnaDescrizioneBuildingA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuildingA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuildingA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuildingA.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneBuildingA.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneBuildingA.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneBuildingA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuildingA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingA)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A
                        ColonnaDescrizionePianoA = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePianoA.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A
                        ColonnaDescrizionePianoA.ValueType = "".GetType
                        ColonnaDescrizionePianoA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePianoA.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePianoA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePianoA.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePianoA.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePianoA.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePianoA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePianoA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoA)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A
                        ColonnaDescrizioneRoomA = New DataGridViewImageAndTextColumn
                        ColonnaDescrizioneRoomA.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A
                        ColonnaDescrizioneRoomA.ValueType = "".GetType
                        ColonnaDescrizioneRoomA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoomA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoomA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoomA.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizioneRoomA.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizioneRoomA.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizioneRoomA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoomA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomA)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A
                        ColonnaDescrizionePostazioneA = New DataGridViewImageAndTextColumn
                        ColonnaDescrizionePostazioneA.Tag = IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A
                        ColonnaDescrizionePostazioneA.ValueType = "".GetType
                        ColonnaDescrizionePostazioneA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneA.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneA.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDescrizionePostazioneA.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDescrizionePostazioneA.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDescrizionePostazioneA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneA)
                    Case IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO
                        ' Transfer reason is a plain text box column, with no image.
                        ColonnaCausaleTrasferimento = New DataGridViewTextBoxColumn
                        ColonnaCausaleTrasferimento.Tag = IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO
                        ColonnaCausaleTrasferimento.ValueType = "".GetType
                        ColonnaCausaleTrasferimento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaCausaleTrasferimento.DefaultCellStyle.Format = ""
                        ColonnaCausaleTrasferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaCausaleTrasferimento.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaCausaleTrasferimento.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaCausaleTrasferimento.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaCausaleTrasferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaCausaleTrasferimento.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaCausaleTrasferimento)
                    Case IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA
                        ' Operator login is a plain text box column, set up like the reason
                        ' column.
                        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
                        ColonnaLoginOperatoreModifica.Tag = IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA
                        ColonnaLoginOperatoreModifica.ValueType = "".GetType
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaLoginOperatoreModifica.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)
                    Case IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA
                        ' The edit date is a text box column too. How the date appears depends on
                        ' the format set below, not on the column type.
                        ColonnaDataModifica = New DataGridViewTextBoxColumn
                        ColonnaDataModifica.Tag = IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA
                        ColonnaDataModifica.ValueType = "".GetType
                        ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' This format string takes effect only when the cell holds a formattable
                        ' value such as a DateTime. A value already stored as text is shown
                        ' unchanged, whatever ValueType says.
                        ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataModifica.HeaderText = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).IntestazioneColonna
                        ColonnaDataModifica.Name = UCase(TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).NomeColonna)
                        ColonnaDataModifica.Visible = TabellaTrasferimentiHardware.ColonnaPerOrdine(Col).SwMostraColonna
                        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDataModifica)
                End Select
            End If
        Next
    End Sub

End Class

' Turns the move currently held in the form's _internal fields into one new row of GrigliaDatiVB.
' Every value comes from those fields, so a caller sets them for one move and then calls
' AggiungiRigaTabellaTrasferimenti, once per row. The row's Tag stores the full
' OggettoTrasferimentoHardware. TabellaTrasferimentiHardware_internal decides which cells are
' filled and gives each column's name. Location cells are filled through FunzioniTabelle reads
' that share the server, database and timeout fields, and VersioneDataBase_internal chooses among
' three workstation reads. Icons come from Icone_internal, and column widths are recomputed only
' for rows near the visible area.
Partial Public Class FormElencoTrasferimentiHardwareEreditato
    Inherits FormElencoTrasferimentiHardwareEreditatoGenerico
    ''' <summary>
    ''' Appends one row to the moves grid from the current _internal fields. It fills the
    ''' organization column, the origin and destination location columns from area down to
    ''' workstation, then the reason, the operator and the date. Each location cell shows either a
    ''' load, unload, entry or exit label, or the description read from the database. A description
    ''' that cannot be read is shown with a forbidden icon in red.
    ''' </summary>
    Public Sub AggiungiRigaTabellaTrasferimenti()
        ' Typed reference to the cell being filled. It is reassigned at the start of each shown
        ' location block, so styling set for one column never reaches another. The organization
        ' block sets icon, text and colour but, unlike the location blocks, sets no font.
        Dim CellaImmaginiEtesto As ImageControls.DataGridViewImageAndTextCell
        ' Index returned by Rows.Add. It addresses every cell of the new row and, at the end, is
        ' compared with the visible row range to decide whether columns are resized.
        Dim IndiceRiga As Integer
        ' Filled only by the 301 workstation read and used to choose the container icon.
        Dim SwPostazioneConContenitore As Boolean = False
        ' Filled only by the 350 workstation read and used to choose a per-type icon.
        Dim SIDTipoPostazione As Guid
        ' Reused for every description read in this method and reset before each one.
        Dim DescrizioneTemp As String = ""

        ' Once closing the form has been requested, nothing is added. The check comes before
        ' Rows.Add, so no empty row is left behind.
        If SwRichiestaChiusuraForm_internal Then
            ' The early exit returns before any row exists. The grid's row count stays the same,
            ' and no database read is made for this move.
            Exit Sub
        End If

        ' Rows.Add returns the index of the new row. Every cell below is addressed through this
        ' index, and the Tag is attached to it.
        IndiceRiga = GrigliaDatiVB.Rows.Add

        ' The Tag keeps the full set of organization, hardware, origin and destination SIDs plus
        ' the change date for this row. This holds even when the matching columns are hidden, so
        ' the row still carries its data with no column shown.
        GrigliaDatiVB.Rows(IndiceRiga).Tag = New OggettoTrasferimentoHardware(SIDOrganizzazione_internal, _
                                                                                            SIDHardware_internal, _
                                                                                            SIDAreaDa_internal, _
                                                                                            SIDSitoDa_internal, _
                                                                                            SIDBuildingDa_internal, _
                                                                                            SIDPianoDa_internal, _
                                                                                            SIDRoomDa_internal, _
                                                                                            SIDPostazioneDa_internal, _
                                                                                            SIDAreaA_internal, _
                                                                                            SIDSitoA_internal, _
                                                                                            SIDBuildingA_internal, _
                                                                                            SIDPianoA_internal, _
                                                                                            SIDRoomA_internal, _
                                                                                            SIDPostazioneA_internal, _
                                                                                            DataModifica_internal)

        ' Each column is filled only when its SwMostraColonna flag is set. A hidden column skips
        ' its database read entirely, and its cell keeps the grid default.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
            ' The grid column is found by the upper-cased NomeColonna, so the grid's column names
            ' must be the upper-case form of the names in the column table. If no column has that
            ' name, Columns() returns Nothing and reading .Index throws. The cell is then narrowed
            ' to DataGridViewImageAndTextCell, so the column must hold that cell type or the
            ' assignment throws.
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, IndiceRiga)
            ' The organization cell has no marker chain. The load, unload, entry and exit tests
            ' apply only to location columns, so the organization description is read for every
            ' row that shows this column.
            DescrizioneTemp = ""
            ' A failed lookup shows the forbidden-organization icon in red, but the text is still
            ' taken from DescrizioneTemp. The reset to "" just above keeps an earlier column's
            ' text from appearing if the call leaves the value unchanged.
            If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, _
                                                                      NomeDataBase_internal, _
                                                                      ConnectionTimeOut_internal, _
                                                                      DescrizioneTemp, _
                                                                      SIDOrganizzazione_internal) Then
                ' The read returned True, so the cell gets the normal organization icon and black
                ' text. Setting ForeColor on the cell's own Style overrides the column and row
                ' defaults for this cell only. A selected cell is still painted with the grid's
                ' selection colours, not this one.
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                CellaImmaginiEtesto.Style.ForeColor = Color.Black
            Else
                ' The read returned False. The row is still kept, and only this cell's icon and
                ' colour mark the failure.
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                CellaImmaginiEtesto.Style.ForeColor = Color.Red
            End If
            ' This line sits after the If/Else, so a failed read still shows whatever
            ' DescrizioneTemp holds. With the reset above, that is empty unless the call wrote
            ' text before returning False.
            CellaImmaginiEtesto.Testo = DescrizioneTemp
        End If


        ' Origin area column. Each block tests only its own SwMostraColonna flag. For example,
        ' when only the room column is shown, the full marker chain still runs for that one cell,
        ' and only the room is read.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA).SwMostraColonna Then
            ' Cell for the origin area, found through the column table's name for
            ' DESCRIZIONE_AREA_DA, in the same way as the organization cell.
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA).NomeColonna)).Index, IndiceRiga)
            ' The checks run in a fixed order: load workstation, unload workstation, entry room,
            ' exit room, then the real description. A move whose workstation is the load or unload
            ' one is labelled that way even if its room is the entry or exit room. Load and unload
            ' are matched on the workstation SID, while entry and exit are matched on the room
            ' SID. Every origin column from area to room repeats this same chain. As a result, a
            ' marked move shows the same label across all of them, and no description is read from
            ' the database for that side.
            If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                ' Marker branch for the load workstation. The icon comes from the same dynamic
                ' image list as the description icons. The label text is a project resource, so it
                ' appears in whatever culture those resources resolve to.
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                ' Load and entry are shown in green bold, and unload and exit in red bold. Failed
                ' lookups also use red, but with a regular font and a forbidden icon.
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                ' OR-ing Bold into the grid font's style keeps any italic or underline the grid
                ' font already has. A new Font is built for every marked cell.
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                ' Reached only when the origin workstation is not the load one, so a single SID
                ' never gets both labels. Guid equality compares values, so any Guid equal to
                ' GUID_POSTAZIONE_SCARICO_250 matches.
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    ' The new Font is built from the grid's current font and stored in this cell's
                    ' style. A later change to GrigliaDatiVB.Font therefore does not alter cells
                    ' already styled this way.
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    ' Room markers are tested only after both workstation markers fail. Example:
                    ' an origin workstation W that is neither load nor unload, sitting in room
                    ' GUID_ROOM_INGRESSO, shows the entry label here, while the origin workstation
                    ' column reads W's own description.
                    If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        ' The entry label uses green, the same as load, so only the icon and text
                        ' tell the two apart.
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        ' Exit is the last marker tested. A room equal to neither
                        ' GUID_ROOM_INGRESSO nor GUID_ROOM_USCITA falls through to the area read
                        ' below.
                        If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            ' DescrizioneTemp is shared by all columns. It is cleared before each
                            ' read so that a read that does not assign it shows an empty text
                            ' rather than the previous column's description.
                            DescrizioneTemp = ""
                            ' The area read receives only the organization and the area. Each
                            ' deeper level passes the whole chain of parent SIDs: site adds the
                            ' area, building adds area and site, and so on down to room. The same
                            ' origin chain feeds every origin column.
                            If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaDa_internal) Then
                                ' Successful read: the from-area transfer icon. It differs from
                                ' the to-area icon used by the destination area column, so the two
                                ' sides can be told apart by icon alone.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_AREA_DA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                ' When the area cannot be read, the row still appears. It uses the
                                ' forbidden-area icon and red text so the unreadable location
                                ' stands out from normal black descriptions.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            ' FontStyle.Regular is zero, so OR-ing it leaves the grid font's own
                            ' style unchanged. Described cells therefore use the grid font, while
                            ' marker cells add Bold.
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The site column follows the same order as the area column. Markers come first, and only
        ' otherwise is the site read with organization, area and site.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA).SwMostraColonna Then
            ' Origin site cell. When the origin is marked, for example as the unload workstation,
            ' this cell shows the unload label, the same as the origin area cell, and
            ' SIDSitoDa_internal is not read.
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    ' The site cell repeats the room tests against SIDRoomDa_internal, not against
                    ' any site SID. A site is never a marker in its own right.
                    If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' Each level is judged by its own call. A move whose origin area reads
                            ' fine but whose site read fails shows a normal black area cell next
                            ' to a red site cell.
                            If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaDa_internal, _
                                                                       SIDSitoDa_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_SITO_DA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                ' Failed site read: the forbidden-site icon, which is shared by
                                ' the origin and destination site columns.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The building column repeats the marker order and then reads the building with its area
        ' and site parents.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA).SwMostraColonna Then
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    ' No building SID is ever compared with a marker. Only the origin workstation
                    ' and room SIDs decide whether this cell shows a label.
                    If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' Four SIDs go in: organization, origin area, origin site and origin
                            ' building. The result decides only the icon and colour; the text is
                            ' whatever DescrizioneTemp holds afterwards.
                            If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaDa_internal, _
                                                                       SIDSitoDa_internal, _
                                                                       SIDBuildingDa_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_BUILDING_DA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                ' Failed building read: forbidden-building icon and red text. The
                                ' row and its Tag stay as already built.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The floor column repeats the marker order and then reads the floor with its area, site
        ' and building parents.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA).SwMostraColonna Then
            ' Origin floor cell. Example: an ordinary workstation in room GUID_ROOM_USCITA gives
            ' the exit label in red bold here, just as in the area, site, building and room cells
            ' of the origin side.
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' Each described cell makes its own FunzioniTabelle call. With every
                            ' column shown and no markers, one row makes thirteen description
                            ' reads: organization, five origin levels, the origin workstation,
                            ' five destination levels and the destination workstation.
                            If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaDa_internal, _
                                                                       SIDSitoDa_internal, _
                                                                       SIDBuildingDa_internal, _
                                                                       SIDPianoDa_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_PIANO_DA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The room column repeats the marker order. A room equal to the entry or exit room is
        ' shown as that label and is never read as a description.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA).SwMostraColonna Then
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomDa_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' The room read is the only origin read that receives
                            ' SIDRoomDa_internal. It runs only when that SID is neither the entry
                            ' nor the exit room and the workstation is neither load nor unload.
                            If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaDa_internal, _
                                                                       SIDSitoDa_internal, _
                                                                       SIDBuildingDa_internal, _
                                                                       SIDPianoDa_internal, _
                                                                       SIDRoomDa_internal) Then
                                ' Success icon for the origin room. The failure icon in the Else
                                ' branch is the same one the destination room column uses.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_ROOM_DA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The workstation column checks only the load and unload SIDs, not the entry and exit
        ' rooms. A workstation in the entry or exit room still gets its own description here,
        ' while the area-to-room columns of the same side show the entry or exit label.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA).SwMostraColonna Then
            ' Origin workstation cell, the only origin column whose read depends on the database
            ' version.
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    DescrizioneTemp = ""
                    Select Case VersioneDataBase_internal
                        Case Is <= New Version(3, 0, 0)
                            ' The oldest read takes only the organization and workstation SIDs,
                            ' not the area-to-room chain the other levels use. It returns no extra
                            ' data, so success always shows the plain from-workstation icon.
                            If FunzioniTabelle.LeggiDescrizionePostazione250(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                ConnectionTimeOut_internal, _
                                                                                DescrizioneTemp, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDPostazioneDa_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                        ' Case A To B includes both ends, so 3.0.1 and 3.0.3 both land here.
                        Case New Version(3, 0, 1) To New Version(3, 0, 3)
                            ' The 301 read returns SwPostazioneConContenitore, which picks the
                            ' container icon over the plain workstation icon. The flag only
                            ' selects an icon; the text is the description in both cases.
                            If FunzioniTabelle.LeggiDescrizionePostazione301(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                ConnectionTimeOut_internal, _
                                                                                SwPostazioneConContenitore, _
                                                                                DescrizioneTemp, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDPostazioneDa_internal) Then
                                ' A False flag gives the plain from-workstation icon, and True
                                ' gives the container variant. SwPostazioneConContenitore is not
                                ' reset before the destination read, so the destination icon
                                ' depends on the value the destination call leaves in it.
                                If Not SwPostazioneConContenitore Then
                                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA)
                                Else
                                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA)
                                End If
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                        ' Any version not matched above, including every version after 3.0.3.
                        Case Else
                            ' The 350 read returns the workstation type in SIDTipoPostazione. The
                            ' icon is then chosen per type through
                            ' CodiceIconaDinamicaPerSIDTipoPostazione, and only when the read
                            ' returned True. A failed read uses the forbidden-workstation icon.
                            If FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal, _
                                                                             NomeDataBase_internal, _
                                                                             ConnectionTimeOut_internal, _
                                                                             SIDTipoPostazione, _
                                                                             DescrizioneTemp, _
                                                                             SIDOrganizzazione_internal, _
                                                                             SIDPostazioneDa_internal) Then
                                ' The icon key comes from the workstation type returned by the
                                ' read just above, so this lookup depends on that read having
                                ' filled SIDTipoPostazione.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, _
                                                                             NomeDataBase_internal, _
                                                                             SIDOrganizzazione_internal, _
                                                                             SIDTipoPostazione))
                                ' Black is set only on success. The type-based code is used
                                ' directly as the image-list key, so workstations of the same type
                                ' show the same icon.
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                    End Select
                    ' Text and regular font are set after the Select, so every version branch,
                    ' successful or not, ends with the same text and font handling.
                    CellaImmaginiEtesto.Testo = DescrizioneTemp
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End If
        End If


        ' Destination area column. Origin and destination are judged separately. Example: a move
        ' from the load workstation to an ordinary room shows Carico on every origin location
        ' cell, while each destination cell reads its own description.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A).SwMostraColonna Then
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A).NomeColonna)).Index, IndiceRiga)
            ' The destination side repeats the origin chain using the A SIDs. Load, then unload,
            ' are matched on SIDPostazioneA_internal, and entry, then exit, are matched on
            ' SIDRoomA_internal. The description lookup runs only when none of the four match.
            If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                ' The chains do not check which side a marker is on. A move into
                ' GUID_POSTAZIONE_CARICO shows the load label on the destination side as well.
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    ' Origin and destination room markers are independent. A move from the exit
                    ' room to the entry room shows the exit label on the origin cells and the
                    ' entry label on the destination cells.
                    If SIDRoomA_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        ' A move into GUID_ROOM_USCITA shows the exit label in red bold on every
                        ' destination cell from area to room.
                        If SIDRoomA_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' Same function as the origin area read, given SIDAreaA_internal
                            ' instead of SIDAreaDa_internal.
                            If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaA_internal) Then
                                ' To-area success icon. The failure icon below is the same
                                ' forbidden-area icon used on the origin side, so the side of a
                                ' red cell is known only from its column.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_AREA_A)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If

        ' The destination site follows the origin site logic using the A SIDs.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A).SwMostraColonna Then
            ' Destination site cell. It runs only when its column is shown, with the same
            ' four-step marker chain keyed on the A SIDs.
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    If SIDRoomA_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomA_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' Destination site read with the organization, the destination area
                            ' and the destination site.
                            If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaA_internal, _
                                                                       SIDSitoA_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_SITO_A)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The destination building follows the origin building logic using the A SIDs.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A).SwMostraColonna Then
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    If SIDRoomA_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomA_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' Destination building read: organization, destination area,
                            ' destination site and destination building, in the same order as the
                            ' origin building read.
                            If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaA_internal, _
                                                                       SIDSitoA_internal, _
                                                                       SIDBuildingA_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_BUILDING_A)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The destination floor follows the origin floor logic using the A SIDs.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A).SwMostraColonna Then
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    If SIDRoomA_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomA_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' Destination floor read with five SIDs, from the organization down to
                            ' SIDPianoA_internal.
                            If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaA_internal, _
                                                                       SIDSitoA_internal, _
                                                                       SIDBuildingA_internal, _
                                                                       SIDPianoA_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_PIANO_A)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' The destination room follows the origin room logic. Entry and exit rooms become labels,
        ' and any other room is read with its full A chain.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A).SwMostraColonna Then
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A).NomeColonna)).Index, IndiceRiga)
            If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    If SIDRoomA_internal = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmaginiEtesto.Testo = My.Resources.Resources.Ingresso
                        CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaImmaginiEtesto.Style.ForeColor = Color.Green
                    Else
                        If SIDRoomA_internal = ModuloInizio.GUID_ROOM_USCITA Then
                            CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                            CellaImmaginiEtesto.Testo = My.Resources.Resources.Uscita
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                            CellaImmaginiEtesto.Style.ForeColor = Color.Red
                        Else
                            DescrizioneTemp = ""
                            ' The only destination read that receives SIDRoomA_internal. It is
                            ' reached only when the destination room is neither entry nor exit and
                            ' the workstation is neither load nor unload.
                            If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       DescrizioneTemp, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDAreaA_internal, _
                                                                       SIDSitoA_internal, _
                                                                       SIDBuildingA_internal, _
                                                                       SIDPianoA_internal, _
                                                                       SIDRoomA_internal) Then
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_ROOM_A)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                            CellaImmaginiEtesto.Testo = DescrizioneTemp
                            CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        End If
                    End If
                End If
            End If
        End If


        ' Like the origin workstation, this column ignores the entry and exit rooms and tests only
        ' the load and unload workstation SIDs before reading the description.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A).SwMostraColonna Then
            ' Destination workstation cell, the only destination column whose read depends on the
            ' database version.
            CellaImmaginiEtesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A).NomeColonna)).Index, IndiceRiga)

            ' The load test comes first here as well, so a destination equal to
            ' GUID_POSTAZIONE_CARICO shows Carico even in the workstation column.
            If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                CellaImmaginiEtesto.Testo = My.Resources.Resources.Carico
                CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                CellaImmaginiEtesto.Style.ForeColor = Color.Green
            Else
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImmaginiEtesto.Testo = My.Resources.Resources.Scarico
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaImmaginiEtesto.Style.ForeColor = Color.Red
                Else
                    DescrizioneTemp = ""
                    ' Same ranges as the origin side. For instance, version 3.0.2 calls the 301
                    ' read for both workstations, so one row makes two 301 reads when both columns
                    ' are shown.
                    Select Case VersioneDataBase_internal
                        Case Is <= New Version(3, 0, 0)
                            If FunzioniTabelle.LeggiDescrizionePostazione250(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                ConnectionTimeOut_internal, _
                                                                                DescrizioneTemp, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDPostazioneA_internal) Then
                                ' Oldest-version read for the destination: only the organization
                                ' and SIDPostazioneA_internal.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_A)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                        Case New Version(3, 0, 1) To New Version(3, 0, 3)
                            ' The container flag returned here selects between the plain and the
                            ' container destination icon. A failed read shows the forbidden icon
                            ' in red.
                            If FunzioniTabelle.LeggiDescrizionePostazione301(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                ConnectionTimeOut_internal, _
                                                                                SwPostazioneConContenitore, _
                                                                                DescrizioneTemp, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDPostazioneA_internal) Then
                                ' SwPostazioneConContenitore may have been written by the origin
                                ' 301 read. This test uses whatever the destination read leaves in
                                ' it.
                                If Not SwPostazioneConContenitore Then
                                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_A)
                                Else
                                    CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A)
                                End If
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                        ' The 350 read fills SIDTipoPostazione for the destination workstation.
                        ' Before this call, that variable may still hold the origin workstation's
                        ' type from the origin 350 read.
                        Case Else
                            If FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal, _
                                                                            NomeDataBase_internal, _
                                                                            ConnectionTimeOut_internal, _
                                                                            SIDTipoPostazione, _
                                                                            DescrizioneTemp, _
                                                                            SIDOrganizzazione_internal, _
                                                                            SIDPostazioneA_internal) Then
                                ' Same as the origin side: the icon key is derived from the type
                                ' SID the 350 read returned for the destination workstation.
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, _
                                                                             NomeDataBase_internal, _
                                                                             SIDOrganizzazione_internal, _
                                                                             SIDTipoPostazione))
                                CellaImmaginiEtesto.Style.ForeColor = Color.Black
                            Else
                                CellaImmaginiEtesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                CellaImmaginiEtesto.Style.ForeColor = Color.Red
                            End If
                    End Select
                    ' As on the origin side, the text and regular font are applied once, after
                    ' whichever version branch ran.
                    CellaImmaginiEtesto.Testo = DescrizioneTemp
                    CellaImmaginiEtesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End If
        End If


        ' Reason column. Value takes CausaleTrasferimento_internal as it is, so a Nothing value
        ' leaves the cell showing nothing.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO).SwMostraColonna Then
            ' The reason is written as a plain Value, with no icon or colour, unlike the location
            ' columns.
            GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO).NomeColonna)).Index, IndiceRiga).Value = CausaleTrasferimento_internal
        End If

        ' LoginOperatoreModifica_internal is copied into Value with no check, so an empty login
        ' gives an empty cell.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
            ' The operator login is written as a plain value with no lookup.
            GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, IndiceRiga).Value = LoginOperatoreModifica_internal
        End If

        ' Date column. The cell receives the Date value itself, so its display follows the
        ' column's cell style format and the current culture.
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA).SwMostraColonna Then
            ' DATA_DUMMY marks a move with no real change date, so the date cell is left empty
            ' instead of showing that value.
            If DataModifica_internal <> ModuloInizio.DATA_DUMMY Then
                ' Reached only for a real date. For DATA_DUMMY the cell keeps its default empty
                ' value, while the Tag set at the top still carries DATA_DUMMY.
                GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA).NomeColonna)).Index, IndiceRiga).Value = DataModifica_internal
            End If
        End If

        ' Columns are auto-sized only while the new row falls inside or just below the visible
        ' part of the grid. DisplayedRowCount(False) counts only fully shown rows. For example,
        ' with the first visible row at 10 and 20 rows fully shown, rows up to index 30 trigger a
        ' resize and row 31 does not. AutoResizeColumns() with no argument measures every cell, so
        ' its cost grows with the row count. Rows added below the view leave the column widths as
        ' they were.
        If IndiceRiga <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
            ' FirstDisplayedScrollingRowIndex is -1 when no row is displayed. With no displayed
            ' rows the limit is -1 + 0 = -1, so in that state even row 0 does not trigger a
            ' resize.
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub
End Class

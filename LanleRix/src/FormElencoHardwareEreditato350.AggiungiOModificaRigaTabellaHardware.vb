' Draws one hardware object into one row of the form's hardware grid, either appending a new row
' or refreshing an existing one in place. The column list in TabellaHardware_internal drives the
' whole method: each entry whose SwMostraColonna is set is found in GrigliaDatiVB by its
' upper-cased name and written, and each hidden entry is skipped without touching its cell. Coded
' columns turn an id into text through a FunzioniTabelle read that uses the form's server,
' database and timeout, and then pick icon, colour and font from the outcome. Plain columns copy
' an object property straight into the cell value. Icone_internal supplies the icons and keeps the
' extended description that one of its calls builds for a later property read, and the closing
' step resizes the columns for rows in or above the visible window.
Imports LanleRix.Registro
Imports LanleRix.Alert.frmAlert
Imports LanleRix.Icone
Imports LanleRix.ClasseOggettoHardware
Imports LanleRix.TabellaHardware
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LogicaDBM = LanleRix.LogicaEF.ControllerDBM
Imports LanleRix.ModuloFunzioniStringa

Partial Public Class FormElencoHardwareEreditato350

    Inherits FormElencoHardwareEreditatoGenerico

#Region " Metodi privati "

    ''' <summary>
    ''' Fills one grid row from OggettoHardwareCorrente, column by column. Any value other than -1
    ''' must be the index of an existing row, which is then overwritten in place. Only columns whose
    ''' SwMostraColonna is True are touched, so on an update a hidden column keeps whatever it held
    ''' before. The object is only read here and never replaced, even though it is passed ByRef.
    ''' </summary>
    Public Sub AggiungiOModificaRigaTabellaHardware(ByVal NumeroRiga As Integer, ByRef OggettoHardwareCorrente As oOggettoHardware350)
        '------------------------------------------------------------------------------------ 
        'Compito di questa Sub è disegnare l'oggetto hardware passato come parametro in maniera
        'appropriata in una qualsiasi riga della tabella.
        'Se il parametro è -1, allora si deve considerare la procedura come un inserimento e non
        'una modifica.
        '------------------------------------------------------------------------------------------------------------------------------------

        Dim CodiceOggetto As String = ""
        ' Never assigned in this method except by being passed to LeggiDescrizionePostazione350.
        ' Whatever value it holds after that call is the key for the postazione icon lookup. The
        ' owner postazione column passes the same variable again, so each of those columns uses
        ' the value left by its own read.
        Dim SIDPostazione As Guid
        ' Plain value columns are written through this base-typed variable, so their cells may be
        ' of any DataGridViewCell type. Only Value and Style are used through it, and both exist
        ' on every cell type, so no narrowing cast happens when it is assigned.
        Dim Cella As System.Windows.Forms.DataGridViewCell
        ' Each grid cell is narrowed to DataGridViewImageAndTextCell when it is assigned here.
        ' Every column filled through this variable must therefore hold cells of that type, or the
        ' assignment fails at run time.
        Dim CellaTesto As DataGridViewImageAndTextCell
        Dim PosizioneOggettoHardware As String = ""

        ' When the form has been asked to close, nothing is drawn and no row is added, even for an
        ' insert.
        If SwRichiestaChiusuraForm_internal = True Then
            ' The test comes before every database read and icon lookup, so a call made while the
            ' form is closing costs nothing, and the column resize at the end is skipped too.
            ' NumeroRiga is passed ByVal, so the index of a row appended below is never handed
            ' back to the caller.
            Exit Sub
        End If
        ' The new row is appended first, so every later step can address it by NumeroRiga exactly
        ' like an existing row.
        If NumeroRiga = -1 Then
            '-----------
            'Inserimento
            '-----------
            NumeroRiga = GrigliaDatiVB.Rows.Add()
            ' The tag holds the organisation and hardware ids and is set only when the row is
            ' created. An update never rewrites it, so the object passed for an existing row must
            ' describe the same hardware the row was created for.
            GrigliaDatiVB.Rows(NumeroRiga).Tag = New PuntatoreOggettoHardware(OggettoHardwareCorrente.SIDOrganizzazione,
                                                                              OggettoHardwareCorrente.SIDHardware)
        End If

        ' Each column is found by the upper-cased NomeColonna of its entry in
        ' TabellaHardware_internal. The grid must have a column named that way for every entry
        ' that is shown.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna = True Then
            '--------------------    
            '1) Descrizione Organizzazione
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE), ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Unlike the other descriptive columns, this text comes from the object itself. There
            ' is no table read and no failure styling, and the icon is always the organisation
            ' icon.
            CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            ' This column sets only the image and the text. No ForeColor or Font is assigned, so a
            ' refreshed row keeps whatever style the cell already had, and a new row shows the
            ' grid's default style.
            CellaTesto.Testo = OggettoHardwareCorrente.DescrizioneOrganizzazione

        End If

        ' The position read is made at most once per row, and only when at least one of the six
        ' location columns is shown.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna = True Or
                TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna = True Or
                TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna = True Or
                TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna = True Or
                TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna = True Or
                TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True Then

            ' The per-column reads below go through FunzioniTabelle, one level at a time. This
            ' call instead goes through ModuliComuni_internal and receives the whole chain of
            ' location ids, from organisation down to postazione, together with
            ' PosizioneOggettoHardware as its last argument. It runs before any location cell is
            ' drawn.
            ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal,
                                                     NomeDataBase_internal,
                                                     ConnectionTimeOut_internal,
                                                     OggettoHardwareCorrente.SIDOrganizzazione,
                                                     OggettoHardwareCorrente.SIDHardware,
                                                     OggettoHardwareCorrente.SIDArea,
                                                     OggettoHardwareCorrente.SIDSito,
                                                     OggettoHardwareCorrente.SIDBuilding,
                                                     OggettoHardwareCorrente.SIDPiano,
                                                     OggettoHardwareCorrente.SIDRoom,
                                                     OggettoHardwareCorrente.SIDPostazione,
                                                     PosizioneOggettoHardware)
        End If

        ' The six location columns that follow share one pattern. An ordinary row gets a read with
        ' a black or red result, and a row whose SIDArea is the system id gets a fixed label. The
        ' area, site, building, floor and room blocks each hold their own copy of the same
        ' fixed-label branch, while the postazione block has a different one, so a change to that
        ' rule has to be repeated in each copy.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna = True Then
            '--------------------    
            '2) Descrizione Area
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA), ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Ordinary rows read the area description. When SIDArea is the system id, the row is a
            ' special position and the column shows a fixed label instead, chosen from the
            ' postazione and room ids.
            If OggettoHardwareCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                CodiceOggetto = ""
                ' Reset before each read, so text left by an earlier column is not shown here if
                ' the read leaves the argument unchanged.
                If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDArea) = True Then

                    ' Colour and icon are set on both outcomes, and text and font after them. An
                    ' update reuses the cell, so a red colour or a bold font from an earlier fill
                    ' would otherwise stay.
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                Else
                    ' Cella and CellaTesto refer to the same cell here, so the red colour lands on
                    ' this cell's style.
                    Cella = CellaTesto
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_AREA_VIETATA)
                End If
                ' The text is written on both outcomes of the read. After a failed read it holds
                ' the empty string set before the call, unless the read itself wrote to
                ' CodiceOggetto, so the cell may show the forbidden icon next to empty text.
                CellaTesto.Testo = CodiceOggetto
                ' FontStyle.Regular is 0, so ORing it keeps the grid font's style unchanged, while
                ' ORing Bold adds bold. For an Italic grid font, Regular gives Italic and Bold
                ' gives Bold Italic.
                CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            Else
                ' The postazione ids are tested before the room. A carico or scarico postazione
                ' shows that label whatever its room is.
                If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                    ' Example: a row with SIDArea equal to GUID_SISTEMA and SIDPostazione equal to
                    ' GUID_POSTAZIONE_CARICO lands here. It shows the Carico resource text in
                    ' green bold with the carico icon, and no database read is made for this
                    ' column.
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CARICO)
                    CellaTesto.Testo = My.Resources.Carico
                    ' Every fixed-label branch sets all four of image, text, font and colour, and
                    ' so does the ordinary branch. A row that moves between an ordinary and a
                    ' special position is therefore fully restyled on refresh, with nothing left
                    ' over from the earlier branch.
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Green

                ElseIf OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    ' The carico and scarico labels are both bold. The text colour tells them
                    ' apart, green for carico and red for scarico, and each also has its own icon
                    ' and its own resource string.
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SCARICO)
                    CellaTesto.Testo = My.Resources.Scarico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Red

                Else
                    ' Any room id other than GUID_ROOM_INGRESSO falls to the Uscita label in this
                    ' column.
                    If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        ' Example: a special row whose SIDPostazione is neither carico nor scarico
                        ' and whose SIDRoom equals GUID_ROOM_INGRESSO lands here. It shows the
                        ' Ingresso resource text in green bold with the entrance icon.
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_INGRESSO)
                        CellaTesto.Testo = My.Resources.Ingresso
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        ' The exit label uses red bold, the same style as scarico, but it has its
                        ' own icon and its own resource text, so the two remain distinguishable in
                        ' the grid.
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_USCITA)
                        CellaTesto.Testo = My.Resources.Uscita
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End If

        End If

        ' Same branches as the area column. Ordinary rows read the site under its organisation and
        ' area, and special positions show the fixed carico, scarico, entrance or exit label.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna = True Then
            '--------------------    
            '3) Descrizione Sito
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' All six location columns decide on SIDArea alone. The site, building, floor, room
            ' and postazione ids are never compared with the system id to choose the branch.
            If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                CodiceOggetto = ""
                ' Each location read adds one id to the previous level. The site needs the area,
                ' the building needs the site, and so on down to the room.
                If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDArea,
                                             OggettoHardwareCorrente.SIDSito) = True Then
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SITO)
                Else
                    Cella = CellaTesto
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SITO_VIETATO)
                End If
                ' As in the area column, the text comes only from the read. The object's own ids
                ' are never shown as a fallback, so an unresolved site appears as red with
                ' whatever the read left, not as a raw id.
                CellaTesto.Testo = CodiceOggetto
                ' Setting Regular here is what undoes the bold font that a fixed-label branch may
                ' have left on this cell from an earlier fill of the same row.
                CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else
                ' This fixed-label branch is identical to the one in the area column, with the
                ' same tests in the same order. For any special row the two columns therefore show
                ' the same label, icon, font and colour.
                If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CARICO)
                    CellaTesto.Testo = My.Resources.Carico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Green

                ElseIf OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SCARICO)
                    CellaTesto.Testo = My.Resources.Scarico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Red

                Else
                    If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_INGRESSO)
                        CellaTesto.Testo = My.Resources.Ingresso
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_USCITA)
                        CellaTesto.Testo = My.Resources.Uscita
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End If

        End If

        ' Same branches as the area column, with the building read under organisation, area and
        ' site.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna = True Then
            '--------------------    
            '4) Descrizione Building
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The area column compares the ids directly, while this column and the next ones
            ' compare their ToString forms. For two Guid values the default string form differs
            ' exactly when the values differ, so either test picks the same branch.
            If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                CodiceOggetto = ""
                If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDArea,
                                             OggettoHardwareCorrente.SIDSito,
                                             OggettoHardwareCorrente.SIDBuilding) = True Then

                    CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_BUILDING)
                Else
                    Cella = CellaTesto
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                End If
                ' Each location column's colour depends only on its own read. If the site read
                ' succeeded but this building read failed, the row shows black site text next to a
                ' red building cell with the forbidden building icon.
                CellaTesto.Testo = CodiceOggetto
                CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else
                ' Example: SIDArea equal to GUID_SISTEMA, SIDPostazione not carico or scarico, and
                ' a room id matching neither entrance nor exit gives Uscita in red bold here,
                ' exactly as in the area and site columns.
                If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CARICO)
                    CellaTesto.Testo = My.Resources.Carico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Green

                ElseIf OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SCARICO)
                    CellaTesto.Testo = My.Resources.Scarico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Red

                Else
                    If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_INGRESSO)
                        CellaTesto.Testo = My.Resources.Ingresso
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_USCITA)
                        CellaTesto.Testo = My.Resources.Uscita
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End If
        End If

        ' Same branches as the area column, with the floor read under organisation, area, site and
        ' building.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna = True Then
            '--------------------    
            '5) Descrizione Piano
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                CodiceOggetto = ""
                ' Only the ids are passed to the read. Whether a floor belongs to the given
                ' building is decided inside the read, and a false result puts this cell on the
                ' red path whatever the other location columns showed.
                If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDArea,
                                             OggettoHardwareCorrente.SIDSito,
                                             OggettoHardwareCorrente.SIDBuilding,
                                             OggettoHardwareCorrente.SIDPiano) = True Then

                    CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PIANO)
                Else
                    Cella = CellaTesto
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PIANO_VIETATO)
                End If
                ' The text is set after the colour and icon on both outcomes, so a failed floor
                ' read with nothing written to CodiceOggetto leaves the cell with the forbidden
                ' floor icon and empty text.
                CellaTesto.Testo = CodiceOggetto
                CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else
                ' Same label choice as the columns above. The postazione ids are tested first,
                ' then only the entrance room id decides between Ingresso and Uscita.
                If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CARICO)
                    CellaTesto.Testo = My.Resources.Carico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                ElseIf OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SCARICO)
                    CellaTesto.Testo = My.Resources.Scarico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                Else
                    If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_INGRESSO)
                        CellaTesto.Testo = My.Resources.Ingresso
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_USCITA)
                        CellaTesto.Testo = My.Resources.Uscita
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End If
        End If

        ' Same branches as the area column, with the room read under its whole location chain.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna = True Then
            '--------------------    
            '6) Descrizione Room
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM), ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                CodiceOggetto = ""
                ' The room read takes the longest id chain of the location columns: the
                ' organisation followed by area, site, building, floor and room, in that order.
                If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDArea,
                                             OggettoHardwareCorrente.SIDSito,
                                             OggettoHardwareCorrente.SIDBuilding,
                                             OggettoHardwareCorrente.SIDPiano,
                                             OggettoHardwareCorrente.SIDRoom) = True Then

                    CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ROOM)
                Else
                    Cella = CellaTesto
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ROOM_VIETATA)
                End If
                ' The room text replaces whatever the cell held before, even when it is empty, so
                ' a refreshed row never keeps a stale room description.
                CellaTesto.Testo = CodiceOggetto
                CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else
                If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CARICO)
                    CellaTesto.Testo = My.Resources.Carico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                ElseIf OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SCARICO)
                    CellaTesto.Testo = My.Resources.Scarico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                Else
                    ' For a special row the room column shows Ingresso or Uscita, not the room's
                    ' own description. The room description is read only on the ordinary path
                    ' above.
                    If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_INGRESSO)
                        CellaTesto.Testo = My.Resources.Ingresso
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_USCITA)
                        CellaTesto.Testo = My.Resources.Uscita
                        CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End If
        End If

        ' The postazione column is the only location column whose read also fills SIDPostazione.
        ' The icon on its success path is computed from that value through the postazione-type
        ' lookup, not from a fixed icon constant.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True Then
            '---------------------    
            '7) Descrizione Postazione
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Unlike the other location columns, the special-position case here shows a fixed
            ' label only for carico and scarico. For the entrance or exit room it reads the
            ' postazione description like an ordinary row.
            If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                CodiceOggetto = ""
                ' The postazione is looked up by the object's SIDPostazione. The separate
                ' SIDPostazione variable passed alongside it is what the icon lookup below uses.
                If FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 SIDPostazione,
                                                 CodiceOggetto,
                                                 OggettoHardwareCorrente.SIDOrganizzazione,
                                                 OggettoHardwareCorrente.SIDPostazione) = True Then

                    ' A successful read with a blank code shows the empty icon. The text is still
                    ' set from CodiceOggetto, and the colour is not changed on this path.
                    If CodiceOggetto.Trim <> "" Then
                        ' Black is set only when the read succeeded and returned a non-blank code.
                        ' Any other outcome on this path either turns the cell red or leaves its
                        ' colour as it was.
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                        ' The icon key is computed per postazione type from the server, database,
                        ' organisation and the SIDPostazione variable.
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, OggettoHardwareCorrente.SIDOrganizzazione, SIDPostazione))
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_VUOTA)
                    End If
                Else
                    Cella = CellaTesto
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
                ' The font is reset to regular on each outcome of the read, which also clears the
                ' bold left by an earlier Carico or Scarico label in this cell.
                CellaTesto.Testo = CodiceOggetto
                CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else
                ' Example for a special row: SIDPostazione carico gives the Carico label and
                ' scarico gives Scarico. Otherwise a room of GUID_ROOM_INGRESSO or
                ' GUID_ROOM_USCITA leads to a normal postazione read, while every other room id
                ' writes nothing to this cell.
                If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CARICO)
                    CellaTesto.Testo = My.Resources.Carico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Green
                ElseIf OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SCARICO)
                    CellaTesto.Testo = My.Resources.Scarico
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                ElseIf OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Or
                    OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_USCITA Then
                    ' Same read and the same display rules as the ordinary case above. A room id
                    ' that is neither the entrance nor the exit room leaves this cell as it was.
                    CodiceOggetto = ""
                    ' The arguments are the same as in the ordinary branch, so SIDPostazione is
                    ' overwritten again by this read before the icon lookup uses it.
                    If FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal,
                                                     NomeDataBase_internal,
                                                     ConnectionTimeOut_internal,
                                                     SIDPostazione,
                                                     CodiceOggetto,
                                                     OggettoHardwareCorrente.SIDOrganizzazione,
                                                     OggettoHardwareCorrente.SIDPostazione) = True Then

                        If CodiceOggetto.Trim <> "" Then
                            CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                            CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, OggettoHardwareCorrente.SIDOrganizzazione, SIDPostazione))
                        Else
                            CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_VUOTA)
                        End If
                    Else
                        Cella = CellaTesto
                        Cella.Style.ForeColor = System.Drawing.Color.Red
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                    ' On a freshly added row, a cell that no branch here writes keeps the grid's
                    ' default content and style. On a refreshed row it keeps the previous fill's
                    ' text, icon and colour.
                    CellaTesto.Testo = CodiceOggetto
                    CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If
        End If

        ' Called for its effect on Icone_internal. The cell text below is taken from
        ' StringaHardwareCorrente after this call, so the call has to come before that read, and
        ' before any other use of StringaHardwareCorrente for this row.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).SwMostraColonna = True Then
            '--------------------    
            '7 Bis) Descrizione Hardware Estesa
            'La icona è l'icona Dinamica Hardware

            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal,
                                                               OggettoHardwareCorrente.SIDOrganizzazione,
                                                               OggettoHardwareCorrente.SIDHardware)

            ' The cell is located after the generating call, but only the text assignment depends
            ' on that call. The icon is keyed by the hardware id through
            ' CodiceIconaDinamicaPerSIDHardware, which is called separately.
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA), ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The hardware icon comes from ImageListIconeDinamiche_internal and is keyed by the
            ' hardware id. Most other columns take their icons from ImageListDinamica.
            CellaTesto.Immagine =
                Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDataBase_internal,
                                                                                                               OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDHardware))

            ' No colour or font is set for this column, so it keeps whatever style the cell
            ' already has. It has no red failure path either, because no boolean read decides its
            ' outcome.
            CellaTesto.Testo = Icone_internal.StringaHardwareCorrente

        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).SwMostraColonna = True Then
            '------------------------------------
            '8) Descrizione Tipo Hardware
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE),
                                                                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            CodiceOggetto = ""
            ' The type is read by organisation and type id only. The vendor and model columns
            ' below add their own ids after SIDTipoHardware in their reads.
            If FunzioniTabelle.LeggiDescrizioneTipoHardware(NomeServer_internal,
                                         NomeDataBase_internal,
                                         ConnectionTimeOut_internal,
                                         CodiceOggetto,
                                         OggettoHardwareCorrente.SIDOrganizzazione,
                                         OggettoHardwareCorrente.SIDTipoHardware) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                ' On success the type column takes its icon from ImageListIconeDinamiche_internal,
                ' keyed by the type id. On failure it takes the unknown-forbidden icon from
                ' ImageListDinamica.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal,
                                                                                                                          OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware))
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' The unknown-forbidden icon is shared by the type, vendor and model columns, so a
                ' failure in any of the three shows the same icon, and only the column tells them
                ' apart.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).SwMostraColonna = True Then
            '------------------------------------
            '9) Descrizione Produttore Hardware
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Reset before the vendor read. Without it, a failed read that writes nothing would
            ' show the hardware type text left by the column above.
            CodiceOggetto = ""
            ' The vendor is read under its hardware type.
            If FunzioniTabelle.LeggiDescrizioneProduttoreHardware(NomeServer_internal,
                                         NomeDataBase_internal,
                                         ConnectionTimeOut_internal,
                                         CodiceOggetto,
                                         OggettoHardwareCorrente.SIDOrganizzazione,
                                         OggettoHardwareCorrente.SIDTipoHardware,
                                         OggettoHardwareCorrente.SIDProduttoreHardware) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                ' The vendor and model columns show the hardware type's icon, keyed by
                ' SIDTipoHardware, not an icon of their own.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal,
                                                                                                                          OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware))
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' The failure branch of the vendor column uses the same unknown-forbidden icon as
                ' the type column, not a vendor-specific one.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).SwMostraColonna = True Then
            '------------------------------------
            '10) Descrizione Modello Hardware
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE), ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Reset so that a model read that fails without writing leaves empty text rather than
            ' the vendor description from the column above.
            CodiceOggetto = ""
            ' The model is read under both its type and its vendor.
            If FunzioniTabelle.LeggiDescrizioneModelloHardware(NomeServer_internal,
                                         NomeDataBase_internal,
                                         ConnectionTimeOut_internal,
                                         CodiceOggetto,
                                         OggettoHardwareCorrente.SIDOrganizzazione,
                                         OggettoHardwareCorrente.SIDTipoHardware,
                                         OggettoHardwareCorrente.SIDProduttoreHardware,
                                         OggettoHardwareCorrente.SIDModelloHardware) = True Then
                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal,
                                                                                                                          OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware))
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            CellaTesto.Testo = CodiceOggetto
            ' The font is reset to regular here as in the other coded columns, so model cells
            ' always use the grid font's own style.
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        ' The three cost centre columns are independent reads. A centre that fails turns only its
        ' own cell red, and the sub and sub-sub columns still make their own reads with the same
        ' centre id.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna = True Then
            '---------------------
            '11) Descrizione Centro di Costo
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            CodiceOggetto = ""
            If FunzioniTabelle.LeggiDescrizioneCentroCosto(NomeServer_internal,
                                         NomeDataBase_internal,
                                         ConnectionTimeOut_internal,
                                         CodiceOggetto,
                                         OggettoHardwareCorrente.SIDOrganizzazione,
                                         OggettoHardwareCorrente.SIDCentroCosto) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                ' The centre, sub centre and sub-sub centre columns each have their own normal
                ' icon and their own forbidden icon, so the level of a failure can be seen from
                ' the icon alone.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CENTROCOSTO)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
            End If
            ' The text is written on both outcomes, as in every coded column, so a failed read
            ' never leaves the previous fill's centre description in place.
            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna = True Then
            '-----------------------
            '12) Descrizione SubCentro
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            CodiceOggetto = ""
            ' The sub centre is read under its cost centre.
            If FunzioniTabelle.LeggiDescrizioneCentroSubCosto(NomeServer_internal,
                                                NomeDataBase_internal,
                                                ConnectionTimeOut_internal,
                                                CodiceOggetto,
                                                OggettoHardwareCorrente.SIDOrganizzazione,
                                                OggettoHardwareCorrente.SIDCentroCosto,
                                                OggettoHardwareCorrente.SIDCentroSubCosto) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' A failed sub-centre read shows its own forbidden icon in red even if the centre
                ' column above resolved in black.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
            End If
            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna = True Then
            '-----------------------
            '13) Descrizione SubSubCentro
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            CodiceOggetto = ""
            ' The sub-sub centre is read under both the centre and the sub centre.
            If FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(NomeServer_internal,
                                                   NomeDataBase_internal,
                                                   ConnectionTimeOut_internal,
                                                   CodiceOggetto,
                                                   OggettoHardwareCorrente.SIDOrganizzazione,
                                                   OggettoHardwareCorrente.SIDCentroCosto,
                                                   OggettoHardwareCorrente.SIDCentroSubCosto,
                                                   OggettoHardwareCorrente.SIDCentroSubSubCosto) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' A failed sub-sub-centre read turns only this cell red and puts the sub-sub
                ' forbidden icon in it.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
            End If
            CellaTesto.Testo = CodiceOggetto

            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).SwMostraColonna = True Then
            '-----------------------
            '14) Descrizione Contratto
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Reset before the contract read, so no supplier or cost-centre text from an earlier
            ' column can leak into this cell.
            CodiceOggetto = ""
            ' The contract is read under the support supplier, not the purchase supplier.
            If FunzioniTabelle.LeggiDescrizioneContratto350(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDFornitoreSupporto,
                                             OggettoHardwareCorrente.SIDContratto) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' The contract, priority and coverage columns each have their own normal and
                ' forbidden icons, even though their reads share the supplier and contract ids.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).SwMostraColonna = True Then
            '-----------------------
            '15) Descrizione Priorità
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Reset before the priority read, for the same reason as in every other coded column.
            CodiceOggetto = ""
            ' Priority is read under the same support supplier and contract as the contract
            ' column.
            If FunzioniTabelle.LeggiDescrizionePriorità350(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDFornitoreSupporto,
                                             OggettoHardwareCorrente.SIDContratto,
                                             OggettoHardwareCorrente.SIDPriorità) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' A failed priority read turns only this cell red. The contract column may still
                ' be black, because each read is judged on its own.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).SwMostraColonna = True Then
            '-----------------------
            '16) Descrizione Copertura
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            CodiceOggetto = ""
            ' Coverage is read under the same support supplier and contract as the contract
            ' column.
            If FunzioniTabelle.LeggiDescrizioneCopertura350(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             CodiceOggetto,
                                             OggettoHardwareCorrente.SIDOrganizzazione,
                                             OggettoHardwareCorrente.SIDFornitoreSupporto,
                                             OggettoHardwareCorrente.SIDContratto,
                                             OggettoHardwareCorrente.SIDCopertura) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' A failed coverage read shows the coverage forbidden icon in red, independently
                ' of the contract and priority columns.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).SwMostraColonna = True Then
            '-----------------------
            '17) Descrizione Fornitore Acquisto
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Reset before the purchase-supplier read so that text from the coverage column cannot
            ' remain here after a failed read.
            CodiceOggetto = ""
            ' The same supplier read also fills the support supplier column. Only the supplier id
            ' passed differs.
            If FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal,
                                          NomeDataBase_internal,
                                          ConnectionTimeOut_internal,
                                          CodiceOggetto,
                                          OggettoHardwareCorrente.SIDOrganizzazione,
                                          OggettoHardwareCorrente.SIDFornitoreAcquisto) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                ' The purchase and support supplier columns share both IMMAGINE_FORNITORE and
                ' IMMAGINE_FORNITORE_VIETATO, so their icons look the same and only the column
                ' header separates them.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna = True Then
            '-----------------------
            '17) Descrizione Gruppo Supporto
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            CodiceOggetto = ""
            ' The support group is read under both support group type levels.
            If FunzioniTabelle.LeggiDescrizioneGruppoSupporto350(NomeServer_internal,
                                                NomeDataBase_internal,
                                                ConnectionTimeOut_internal,
                                                CodiceOggetto,
                                                OggettoHardwareCorrente.SIDOrganizzazione,
                                                OggettoHardwareCorrente.SIDTipoGruppoSupporto1,
                                                OggettoHardwareCorrente.SIDTipoGruppoSupporto2,
                                                OggettoHardwareCorrente.SIDGruppoSupporto) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                ' The support group gets its own normal icon, separate from the icons of the two
                ' support group type columns further down.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If

            CellaTesto.Testo = CodiceOggetto

            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        ' From here on, most columns copy a property of the object straight into Cella.Value, with
        ' no icon. The coded exceptions are the three flags, the owner postazione, the support
        ' supplier and the two support group types. Colour or background is set only for the
        ' warranty expiry and the detected-value columns.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_BOLLA).SwMostraColonna = True Then
            '------------------------------------
            '18) Numero Bolla
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_BOLLA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Written with no sentinel test, so whatever NumeroBolla holds, empty or not, replaces
            ' the cell value on every fill.
            Cella.Value = OggettoHardwareCorrente.NumeroBolla
        End If

        ' A date equal to DATA_DUMMY counts as not set. The cell is then not written, so an
        ' updated row keeps any date it showed before. The start, automatic update, last login,
        ' BIOS and modification dates follow the same rule.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BOLLA).SwMostraColonna = True Then
            'Controlla qui che sia <> ModuloInizio.DATA_DUMMY
            '-----------------------
            '19) Data Bolla
            If OggettoHardwareCorrente.DataBolla <> ModuloInizio.DATA_DUMMY Then
                ' The column is looked up only inside the date test. A row whose date equals
                ' DATA_DUMMY never resolves this column's name at all, and the same holds for the
                ' other DATA_DUMMY-guarded dates below.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BOLLA),
                        ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
                Cella.Value = OggettoHardwareCorrente.DataBolla
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).SwMostraColonna = True Then
            '-----------------------
            '20) DataDecorrenzaGaranzia
            If OggettoHardwareCorrente.DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA),
                                                   ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
                ' The start date is written as a value, so the column's own cell type and format
                ' decide how it is displayed.
                Cella.Value = OggettoHardwareCorrente.DataDecorrenzaGaranzia
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).SwMostraColonna = True Then
            '-----------------------
            '21) DurataGaranziaMesi
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Written with no test, so a zero duration or any other stored number is shown as is.
            ' Unlike the dates, the duration has no value that counts as not set.
            Cella.Value = OggettoHardwareCorrente.DurataGaranziaMesi
        End If


        ' The expiry date is shown only when the start date is set. The expiry date itself is
        ' never compared with DATA_DUMMY. When the start date is not set, the cell is not written
        ' at all.
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).SwMostraColonna = True Then
            '-----------------------
            '22) Data Scadenza Garanzia
            'Controlla qui che sia <> ModuloInizio.DATA_DUMMY
            If OggettoHardwareCorrente.DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

                ' The stored expiry date is shown as is. It is not recomputed here from the start
                ' date and DurataGaranziaMesi.
                Cella.Value = OggettoHardwareCorrente.DataScadenzaGaranzia
                ' Expired means strictly before today. With today as day 10, an expiry on day 9
                ' turns red and bold, while an expiry on day 10 stays black and regular. Both
                ' branches set colour and font, so a refreshed row drops the style of an earlier
                ' fill.
                If OggettoHardwareCorrente.DataScadenzaGaranzia < Date.Today Then
                    ' The comparison includes any time part of the expiry, and Date.Today is today
                    ' at midnight. An expiry on yesterday's date at any hour, 23:00 included, is
                    ' red. An expiry on today's date at any hour is not.
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    Cella.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                Else
                    Cella.Style.ForeColor = System.Drawing.Color.Black
                    Cella.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If

            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).SwMostraColonna = True Then
            '-----------------------
            '23) Descrizione Hardware
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The free description is copied without the NormalizzaCampoFreeText step that the
            ' Note column uses.
            Cella.Value = OggettoHardwareCorrente.DescrizioneHardware
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
            '-----------------------
            '24) DataUltimoAggiornamentoAutomatico
            'Controlla qui che sia <> ModuloInizio.DATA_DUMMY
            If OggettoHardwareCorrente.DataUltimoAggiornamentoAutomatico <> ModuloInizio.DATA_DUMMY Then
                ' The same DATA_DUMMY rule as the delivery date applies, so a row whose automatic
                ' update date is not set keeps whatever the cell showed before.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO),
                        ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
                Cella.Value = OggettoHardwareCorrente.DataUltimoAggiornamentoAutomatico
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
            '-----------------------
            '25) Aggiornamento Automatico attivato
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The flag is written as the raw property value, with no conversion or formatting
            ' here. The column's cell type decides whether it appears as a check box or as text.
            Cella.Value = OggettoHardwareCorrente.AttivaAggiornamentoAutomatico
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).SwMostraColonna = True Then
            '-----------------------
            '26) Assistenza attiva
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The assistance flag is written raw, like the automatic update flag above, with no
            ' style change.
            Cella.Value = OggettoHardwareCorrente.AttivaAssistenzaHardware
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_NETBIOS).SwMostraColonna = True Then
            '-----------------------
            '27) NomeNetBios
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_NETBIOS),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Plain text fields from here down to the CPU values are copied with no trimming or
            ' normalising, so stored spaces or case appear as stored.
            Cella.Value = OggettoHardwareCorrente.NomeNetBIOS
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).SwMostraColonna = True Then
            '-----------------------
            '28) Data Ultima Login
            'Controlla qui che sia <> ModuloInizio.DATA_DUMMY
            If OggettoHardwareCorrente.DataUltimaLogin <> ModuloInizio.DATA_DUMMY Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN),
                    ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
                ' A last-login date equal to DATA_DUMMY leaves the cell untouched, following the
                ' same rule as the other guarded dates.
                Cella.Value = OggettoHardwareCorrente.DataUltimaLogin
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_UTENTE).SwMostraColonna = True Then
            '---------------
            '29) Login Utente
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_UTENTE),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The user login and the user name columns below are independent copies of two
            ' properties, with no lookup joining them.
            Cella.Value = OggettoHardwareCorrente.LoginUtente
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_UTENTE).SwMostraColonna = True Then
            '---------------
            '30) Nome Utente
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_UTENTE),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.NomeUtente
        End If


        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).SwMostraColonna = True Then
            '---------------
            '31) DominioWorkGroup
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The domain or workgroup text is copied unchanged.
            Cella.Value = OggettoHardwareCorrente.DominioWorkgroup
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).SwMostraColonna = True Then
            '---------------
            '32) Sistema Operativo
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The operating system name, version, service pack and language are four separate
            ' properties, each written to its own column with no combination done here.
            Cella.Value = OggettoHardwareCorrente.NomeSistemaOperativo
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).SwMostraColonna = True Then
            '---------------
            '33) Versione Sistema Operativo
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.VersioneSistemaOperativo
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).SwMostraColonna = True Then
            '---------------
            '34) ServicePack Sistema Operativo
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO),
                         ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.ServicePackSistemaOperativo
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).SwMostraColonna = True Then
            '---------------
            '35) Lingua Sistema Operativo
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.LinguaSistemaOperativo
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.RAM).SwMostraColonna = True Then
            '--------------
            '36) RAM
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.RAM),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' RAM is written as the stored value, with no unit or scaling applied in this method.
            Cella.Value = OggettoHardwareCorrente.RAM
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.TIPO_CPU).SwMostraColonna = True Then
            '---------------
            '37) Tipo CPU
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.TIPO_CPU),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.TipoCPU
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CPU).SwMostraColonna = True Then
            '----------------
            '38) Numero CPU
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CPU),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The CPU count is a plain value. The core and virtual CPU counts further down are
            ' separate properties in their own columns.
            Cella.Value = OggettoHardwareCorrente.NumeroCPU
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.VELOCITA_CPU).SwMostraColonna = True Then
            '---------------
            '39) Velocita CPU
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.VELOCITA_CPU),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The speed is written as stored, with no unit added here.
            Cella.Value = OggettoHardwareCorrente.VelocitàCPU
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA).SwMostraColonna = True Then
            '------------------
            '40) Matricola
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The recorded matricola shown here is also the reference for the yellow test in the
            ' detected-matricola column further down, but this cell is never highlighted itself.
            Cella.Value = OggettoHardwareCorrente.Matricola
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER).SwMostraColonna = True Then
            '--------------
            '41) Serial Number
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The recorded serial number is the reference for the detected serial number's
            ' highlight, and like the matricola it is never coloured in its own column.
            Cella.Value = OggettoHardwareCorrente.SerialNumber
        End If


        If TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_BIOS).SwMostraColonna = True Then
            '--------------
            '42) VersioneBIOS
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_BIOS),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The BIOS version text is copied unchanged, while the BIOS date below is guarded by
            ' DATA_DUMMY.
            Cella.Value = OggettoHardwareCorrente.VersioneBIOS
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BIOS).SwMostraColonna = True Then
            '-----------------------
            '43) Data BIOS
            'Controlla qui che sia <> ModuloInizio.DATA_DUMMY
            If OggettoHardwareCorrente.DataBIOS <> ModuloInizio.DATA_DUMMY Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BIOS),
                        ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
                ' Like the other guarded dates, a BIOS date equal to DATA_DUMMY writes nothing, so
                ' a refreshed row may keep an older date.
                Cella.Value = OggettoHardwareCorrente.DataBIOS
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.PASSWORD_BIOS).SwMostraColonna = True Then
            '---------------
            '44) Password BIOS
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.PASSWORD_BIOS),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The value is copied from the object with no transformation in this method.
            Cella.Value = OggettoHardwareCorrente.PasswordBIOS
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna = True Then
            '-----------------------
            '45) LoginOperatoreModifica
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The modifying operator's login is copied unchanged. The creation login further down
            ' is a separate property.
            Cella.Value = OggettoHardwareCorrente.LoginOperatoreModifica
        End If


        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_MODIFICA).SwMostraColonna = True Then
            '-----------------------
            '46) Data Modifica
            'Controlla qui che sia <> ModuloInizio.DATA_DUMMY
            If OggettoHardwareCorrente.DataModifica <> ModuloInizio.DATA_DUMMY Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_MODIFICA),
                   ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
                ' The modification date follows the DATA_DUMMY rule, while the creation date
                ' further down uses the SqlDateTime minimum instead.
                Cella.Value = OggettoHardwareCorrente.DataModifica
            End If
        End If
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE).SwMostraColonna = True Then
            '----------------
            '47) Note 
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE),
                 ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Only the notes column passes its value through NormalizzaCampoFreeText before
            ' display.
            Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoHardwareCorrente.Note)
        End If


        If TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).SwMostraColonna = True Then
            '-----------------------
            '48) Matricola rilevata
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA),
                    ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.MatricolaRilevata
            ' The cell turns yellow when a value was detected and it differs from the recorded
            ' one, ignoring case and leading or trailing spaces. With recorded "ab12", a detected
            ' " AB12 " stays plain and a detected "AB13" turns yellow. A blank detected value
            ' never turns it yellow.
            If Trim(OggettoHardwareCorrente.MatricolaRilevata) <> "" And
                    Trim(UCase(OggettoHardwareCorrente.Matricola)) <> Trim(UCase(OggettoHardwareCorrente.MatricolaRilevata)) Then
                ' Only BackColor changes. The detected value has already been written above, so a
                ' highlighted cell always shows the detected text itself, not the recorded one.
                Cella.Style.BackColor = System.Drawing.Color.Yellow
            Else
                ' Restores the default window background, so a yellow left by an earlier fill of
                ' this row is cleared once the values agree again.
                Cella.Style.BackColor = System.Drawing.SystemColors.Window
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).SwMostraColonna = True Then
            '-----------------------
            '49) Serial Number rilevata
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO),
                    ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.SerialNumberRilevato
            ' Same rule as the detected matricola. A non-blank detected serial number that still
            ' differs from the recorded one after trimming and upper-casing both turns the cell
            ' yellow.
            If Trim(OggettoHardwareCorrente.SerialNumberRilevato) <> "" And
                    Trim(UCase(OggettoHardwareCorrente.SerialNumber)) <> Trim(UCase(OggettoHardwareCorrente.SerialNumberRilevato)) Then
                Cella.Style.BackColor = System.Drawing.Color.Yellow
            Else
                ' The background is set on both outcomes, so a yellow from an earlier fill is
                ' cleared once the detected and recorded serial numbers agree or the detected one
                ' becomes blank.
                Cella.Style.BackColor = System.Drawing.SystemColors.Window
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID).SwMostraColonna = True Then
            '-----------------------
            '50) UUID
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID),
                    ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' GUID_NULLO means no UUID and is shown as empty text. This column stores the string
            ' form, while the detected UUID column stores the value itself.
            If OggettoHardwareCorrente.UUID <> ModuloInizio.GUID_NULLO Then
                ' The string is written in place of the value, so this column holds text rather
                ' than a Guid.
                Cella.Value = OggettoHardwareCorrente.UUID.ToString
            Else
                ' An empty string, not Nothing, so the cell value is a string in both branches of
                ' this test.
                Cella.Value = ""
            End If
            ' This column is highlighted from the detected value. It turns yellow whenever a
            ' non-null detected UUID differs from the recorded one, including when the recorded
            ' UUID is GUID_NULLO.
            If OggettoHardwareCorrente.UUIDRilevato <> ModuloInizio.GUID_NULLO And OggettoHardwareCorrente.UUIDRilevato <> OggettoHardwareCorrente.UUID Then
                ' Example with the detected UUID equal to GUID_NULLO: the cell stays at the window
                ' colour whatever the recorded UUID is. The same happens when the detected UUID
                ' equals the recorded one.
                Cella.Style.BackColor = System.Drawing.Color.Yellow
            Else
                Cella.Style.BackColor = System.Drawing.SystemColors.Window
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID_RILEVATO).SwMostraColonna = True Then
            '-----------------------
            '51) UUID Rilevato
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID_RILEVATO),
                    ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Only a non-null detected UUID is written and compared. A null one shows empty text.
            If OggettoHardwareCorrente.UUIDRilevato <> ModuloInizio.GUID_NULLO Then
                ' Written as the value itself, so its display depends on the column's cell type
                ' and format.
                Cella.Value = OggettoHardwareCorrente.UUIDRilevato
                If OggettoHardwareCorrente.UUID <> OggettoHardwareCorrente.UUIDRilevato Then
                    Cella.Style.BackColor = System.Drawing.Color.Yellow
                Else
                    Cella.Style.BackColor = System.Drawing.SystemColors.Window
                End If
            Else
                Cella.Value = ""
                ' Both branches end with a defined background, so a yellow left by an earlier fill
                ' is cleared when the detected UUID becomes GUID_NULLO.
                Cella.Style.BackColor = System.Drawing.SystemColors.Window
            End If
        End If
        If TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna = True Then
            '-----------------------
            '52) Login Operatore Creazione
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE),
                    ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The creation login is copied unchanged.
            Cella.Value = OggettoHardwareCorrente.LoginOperatoreCreazione
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_CREAZIONE).SwMostraColonna = True Then
            '-----------------------
            '53) Data Creazione
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_CREAZIONE),
                    ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The creation date treats the SqlDateTime minimum as not set, where the other dates
            ' use DATA_DUMMY. At that value the cell is not written.
            If OggettoHardwareCorrente.DataCreazione <> System.Data.SqlTypes.SqlDateTime.MinValue Then
                ' Unlike the DATA_DUMMY-guarded dates, this column is looked up before the date
                ' test, so the cell is located even when the date is the SqlDateTime minimum and
                ' is then left unwritten.
                Cella.Value = OggettoHardwareCorrente.DataCreazione
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.PART_NUMBER).SwMostraColonna = True Then
            '---------------
            '54) Part Number
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.PART_NUMBER),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            'la ricerca è sugli altri parametri, non il PN
            If FunzioniTabelle.LeggiPartNumber(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                    OggettoHardwareCorrente.PartNumber, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware,
                    OggettoHardwareCorrente.SIDProduttoreHardware, OggettoHardwareCorrente.SIDModelloHardware) = True Then
                ' The cell shows the object's PartNumber only when the read succeeds. Because
                ' PartNumber is passed into that read, the cell shows whatever value the call
                ' leaves in it. When the read fails the cell is cleared.
                Cella.Value = OggettoHardwareCorrente.PartNumber
            Else
                ' An empty string, not Nothing, so a refreshed row whose part number no longer
                ' resolves shows a blank cell instead of the old value.
                Cella.Value = ""
            End If
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).SwMostraColonna = True Then
            '---------------
            '55) Descrizione Produttore Rilevata
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The detected vendor and model descriptions are shown raw. Unlike the detected
            ' matricola, serial number and UUID, they are never compared with recorded values and
            ' never highlighted.
            Cella.Value = OggettoHardwareCorrente.DescrizioneProduttoreRilevata

        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).SwMostraColonna = True Then
            '---------------
            '56) Descrizione Modello Rilevata
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Copied as detected, with no lookup against the model table, so this text can differ
            ' from the model column's description.
            Cella.Value = OggettoHardwareCorrente.DescrizioneModelloRilevata
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI).SwMostraColonna = True Then
            '---------------
            '57) IMEI
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' IMEI, PUK and MSISDN are plain copies, each in its own column, with no validation or
            ' formatting here.
            Cella.Value = OggettoHardwareCorrente.IMEI
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.PUK).SwMostraColonna = True Then
            '---------------
            '58) PUK
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.PUK),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            Cella.Value = OggettoHardwareCorrente.PUK
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.MSISDN).SwMostraColonna = True Then
            '---------------
            '59) MSISDN
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.MSISDN),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Copied unchanged like the two columns above.
            Cella.Value = OggettoHardwareCorrente.MSISDN
        End If


        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE).SwMostraColonna = True Then
            '-----------------------
            '60) Descrizione Flag 1
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE),
                       ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Reset before each flag read, so a failed flag read shows empty text and not the
            ' previous column's description.
            CodiceOggetto = ""

            ' All three flag columns share IMMAGINE_FLAG_HARDWARE and its forbidden variant. Each
            ' is read by its own flag id under the organisation.
            If FunzioniTabelle.LeggiDescrizioneFlag1Hardware(NomeServer_internal, NomeDataBase_internal,
                                                 ConnectionTimeOut_internal, CodiceOggetto,
                                                 OggettoHardwareCorrente.SIDOrganizzazione,
                                                 OggettoHardwareCorrente.SIDFlag1Hardware) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_HARDWARE)
            Else
                ' Setting red directly on CellaTesto has the same effect as going through Cella,
                ' because Cella would name this same cell.
                CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE).SwMostraColonna = True Then
            '----------------
            '61) Note 
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE),
                  ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The flag notes are written as stored, with no normalising step.
            Cella.Value = OggettoHardwareCorrente.NoteFlag1Hardware
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE).SwMostraColonna = True Then
            '-----------------------
            '62) Descrizione Flag 2
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE),
                 ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Reset before the second flag read, for the same reason as for the first flag.
            CodiceOggetto = ""

            If FunzioniTabelle.LeggiDescrizioneFlag2Hardware(NomeServer_internal,
                                           NomeDataBase_internal,
                                           ConnectionTimeOut_internal,
                                           CodiceOggetto,
                                           OggettoHardwareCorrente.SIDOrganizzazione,
                                           OggettoHardwareCorrente.SIDFlag2Hardware) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_HARDWARE)
            Else
                CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                ' A failed second-flag read shows the shared forbidden flag icon in red, the same
                ' icon as a failure of flag 1 or flag 3.
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE).SwMostraColonna = True Then
            '----------------
            '63) Note 
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE),
                 ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The second flag's note is copied unchanged, independent of whether the flag read
            ' above succeeded.
            Cella.Value = OggettoHardwareCorrente.NoteFlag2Hardware
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE).SwMostraColonna = True Then
            '-----------------------
            '64) Descrizione Flag 3
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE),
                   ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' Reset before the third flag read.
            CodiceOggetto = ""

            If FunzioniTabelle.LeggiDescrizioneFlag3Hardware(NomeServer_internal,
                                           NomeDataBase_internal,
                                           ConnectionTimeOut_internal,
                                           CodiceOggetto,
                                           OggettoHardwareCorrente.SIDOrganizzazione,
                                           OggettoHardwareCorrente.SIDFlag3Hardware) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_HARDWARE)
            Else
                CellaTesto.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
            End If

            ' The text is written on both outcomes, so an unresolved third flag shows red with
            ' whatever the read left in CodiceOggetto.
            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE).SwMostraColonna = True Then
            '----------------
            '65) Note 
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE),
                 ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The third flag's note is copied unchanged.
            Cella.Value = OggettoHardwareCorrente.NoteFlag3Hardware
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE).SwMostraColonna = True Then
            '----------------
            '66) eredita proprietario da postazione
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE),
                 ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The inheritance setting is written as the raw property value. This method only shows
            ' it and applies no inheritance.
            Cella.Value = OggettoHardwareCorrente.EreditaProprietarioDaPostazione
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO).SwMostraColonna = True Then
            '----------------
            '67) eredita centri di costo da proprietario
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO),
            ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' Written raw like the setting above. The cost centre columns are filled from the
            ' object's own ids, whatever this value holds.
            Cella.Value = OggettoHardwareCorrente.EreditaCentriCostoDaProprietario
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO).SwMostraColonna = True Then
            '-----------------------
            '68) Descrizione Postazione proprietario
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO),
            ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' An owner postazione that is carico or scarico shows no text. Its icon and colour are
            ' left as they were.
            If OggettoHardwareCorrente.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_CARICO And
                            OggettoHardwareCorrente.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then

                ' Reset before the owner read, so text from the setting columns or an earlier
                ' column cannot stay in this cell.
                CodiceOggetto = ""

                ' The owner postazione is read by SIDPostazioneProprietario. The icon is keyed by
                ' the value this read leaves in the shared SIDPostazione variable.
                If FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal,
                                               NomeDataBase_internal,
                                               ConnectionTimeOut_internal,
                                               SIDPostazione,
                                               CodiceOggetto,
                                               OggettoHardwareCorrente.SIDOrganizzazione,
                                               OggettoHardwareCorrente.SIDPostazioneProprietario) = True Then
                    ' A non-blank code gets black text and the postazione-type icon, keyed by the
                    ' SIDPostazione value that this owner read has just left.
                    If CodiceOggetto.Trim <> "" Then
                        CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, OggettoHardwareCorrente.SIDOrganizzazione, SIDPostazione))
                    Else
                        ' The text is cleared here and then written again from CodiceOggetto after
                        ' the If, so the cell ends with the blank code. Icon and colour keep what
                        ' the cell already had.
                        CellaTesto.Testo = ""
                    End If
                Else
                    Cella = CellaTesto
                    Cella.Style.ForeColor = System.Drawing.Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If

                ' The font is reset to regular on every read outcome in this block, but not in the
                ' carico or scarico branch below.
                CellaTesto.Testo = CodiceOggetto
                CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else
                ' For a carico or scarico owner postazione only the text is cleared. Font, colour
                ' and icon all keep whatever the cell held before.
                CellaTesto.Testo = ""
            End If
        End If


        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CORE).SwMostraColonna = True Then
            '----------------
            '69) Numero di Core
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CORE),
                 ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The core count is a plain value, separate from the CPU count above and the virtual
            ' CPU count below.
            Cella.Value = OggettoHardwareCorrente.NumeroCore
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_VCPU).SwMostraColonna = True Then
            '----------------
            ' 70) Numero di VCPU
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_VCPU),
                 ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            ' The virtual CPU count is copied unchanged.
            Cella.Value = OggettoHardwareCorrente.NumeroVCPU
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna = True Then
            '-----------------------
            '71) Descrizione Fornitore Supporto
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            CodiceOggetto = ""
            ' This is the same read as the purchase supplier column, given SIDFornitoreSupporto.
            ' That same id also scopes the contract, priority and coverage reads above, so those
            ' columns and this one depend on a single supplier id.
            If FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal,
                                  NomeDataBase_internal,
                                  ConnectionTimeOut_internal,
                                  CodiceOggetto,
                                  OggettoHardwareCorrente.SIDOrganizzazione,
                                  OggettoHardwareCorrente.SIDFornitoreSupporto) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO).SwMostraColonna = True Then
            '-----------------------
            '72) Descrizione Tipo Gruppo Supporto 1 Livello
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            CodiceOggetto = ""
            ' The first-level type is read by its own id only, while the support group column
            ' needs both levels.
            If FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 CodiceOggetto,
                                                 OggettoHardwareCorrente.SIDOrganizzazione,
                                                 OggettoHardwareCorrente.SIDTipoGruppoSupporto1) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
            End If

            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO).SwMostraColonna = True Then
            '-----------------------
            '73) Descrizione Tipo Gruppo Supporto 2 Livello
            CellaTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)
            CodiceOggetto = ""
            ' The second-level type is read by its own id only, like the first level. Only the
            ' support group column combines both levels.
            If FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 CodiceOggetto,
                                                 OggettoHardwareCorrente.SIDOrganizzazione,
                                                 OggettoHardwareCorrente.SIDTipoGruppoSupporto2) = True Then

                CellaTesto.Style.ForeColor = System.Drawing.Color.Black
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            Else
                Cella = CellaTesto
                Cella.Style.ForeColor = System.Drawing.Color.Red
                CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
            End If

            ' The text is written on both outcomes, as in the other coded columns.
            CellaTesto.Testo = CodiceOggetto
            CellaTesto.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_2).SwMostraColonna = True Then
            '--------------
            '74) Serial Number 2
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_2),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The second serial number is never compared with anything and never highlighted,
            ' unlike the detected serial number.
            Cella.Value = OggettoHardwareCorrente.SerialNumber2
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI_2).SwMostraColonna = True Then
            '--------------
            '75) IMEI 2
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI_2),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The second IMEI is copied unchanged, in its own column apart from the first.
            Cella.Value = OggettoHardwareCorrente.IMEI2
        End If

        If TabellaHardware_internal(IndiceColonnaTabellaHardware.PIN).SwMostraColonna = True Then
            '--------------
            '76) Pin
            Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(CType(TabellaHardware_internal(IndiceColonnaTabellaHardware.PIN),
                ColonnaTabellaHardware).NomeColonna)).Index, NumeroRiga)

            ' The PIN is the last cell written. The column resize below runs only after every
            ' shown column of the row has been filled, so widths are measured on the final
            ' content.
            Cella.Value = OggettoHardwareCorrente.PIN
        End If

        ' DisplayedRowCount(False) counts only fully shown rows. With the first shown row at 40
        ' and 20 rows fully shown, rows 0 to 60 trigger a resize and rows from 61 on do not. Rows
        ' above the view count as well, since only the upper bound is tested. The parameterless
        ' AutoResizeColumns measures every cell of every column, so each call costs more as the
        ' grid grows.
        If NumeroRiga <= Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex +
                   Me.GrigliaDatiVB.DisplayedRowCount(False) Then
            '----------------------------------------------
            'Adatta la dimensione delle colonne al contenuto
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

#End Region

End Class

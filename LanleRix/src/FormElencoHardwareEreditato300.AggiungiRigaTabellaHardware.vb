' Builds one row of the hardware grid for a single item. It appends a row to GrigliaDatiVB, tags
' it with the organisation and hardware identifiers, and then fills only the columns that
' TabellaHardwareInterno marks as visible. Every cell value comes from the form's current member
' fields (SIDOrganizzazione, SIDArea, the dates, the strings and so on), so those fields must
' already hold this item's data before the call; the two parameters are used only for the row tag.
' Coded keys such as areas, sites, cost centres, contracts and hardware types become text through
' FunzioniTabelle lookups against NomeServer_internal and NomeDataBase_internal. A successful
' lookup gives black text and a normal icon, and a failed one gives red text and a "forbidden"
' icon. Sentinel dates leave their cell empty, detected identifiers that differ from the stored
' ones are shaded yellow, and the columns are auto-sized when the new row lies in or near the
' visible area.
Imports System.Windows.Forms
Imports LanleRix.ModuliSeverity
Imports LanleRix.ImageControls
Imports LanleRix.ModuloFileSystem
Imports LanleRix.ModuloFreeText
Imports LanleRix.ModuloElencoIP
Imports LanleRix.ClassePannelloNotificaDragDrop
Imports LanleRix.FunzioniTreeView
Imports LanleRix.DBM
Imports LanleRix.LocalizzazioneRegionaleGenerica
Imports LanleRix.GestoriImportExport
Imports LanleRix.GestoreEccezioniTrafficoDatiRelativo
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Appends and fills one grid row. Organizzazione and Hardware only build the row tag; all
    ''' displayed values are read from the form's SID and data fields, so the caller must load those
    ''' for the same item first. Calling it while a form close has been requested does nothing at
    ''' all, and no row is added.
    ''' </summary>
    Public Sub AggiungiRigaTabellaHardware( _
        ByVal Organizzazione As Guid, _
        ByVal Hardware As Guid)

        ' Index of the row created by Rows.Add; every cell lookup below pairs a column index with
        ' this value.
        Dim Indice As Integer
        ' Starts as False. Only the post-3.0.0 workstation lookup receives it and can set it, and
        ' it selects between the plain and the container workstation icon.
        Dim SwPostazioneContenitore As Boolean

        ' When the form has been asked to close, the whole body is skipped, so a late call adds no
        ' half-filled row to a grid that is being torn down.
        If SwRichiestaChiusuraForm = False Then

            ' Rows.Add() with no arguments creates one empty row and returns its index. The cells
            ' keep their default empty values until a visible-column block below assigns them.
            Indice = GrigliaDatiVB.Rows.Add()

            ' The tag keeps the organisation and hardware identifiers on the row itself,
            ' independent of the display order or of which columns are visible.
            Dim OggettoPuntatore As New PuntatoreOggettoHardware(Organizzazione, Hardware)
            GrigliaDatiVB.Rows(Indice).Tag = OggettoPuntatore

            ' Plain cell used for the value-only columns from the delivery-note number onward.
            Dim Cella As DataGridViewCell
            ' Image-and-text cell used for the description columns. A grid cell is assigned to it
            ' without an explicit cast, so each of those columns must actually hold
            ' DataGridViewImageAndTextCell cells.
            Dim CellaImmagine As DataGridViewImageAndTextCell
            ' Shared output buffer for every description lookup. Each lookup block resets it to
            ' empty first, so a column never starts with the text left by an earlier column.
            Dim StringaDescrizione As String = ""

            'DESCRIZIONE ORGANIZZAZIONE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna = True, True, False) Then
                ' Pattern repeated for every column. IIf(x = True, True, False) above is just the
                ' SwMostraColonna flag, and the grid column is located by the upper-cased
                ' NomeColonna from the column table. When a column is marked visible, a grid
                ' column with that name must exist, or the .Index access fails.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, Indice)
                ' The organisation column always uses the organisation icon, with no lookup and no
                ' change of colour or font.
                CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                ' Text is taken directly from the DescrizioneOrganizzazione field, not looked up
                ' from SIDOrganizzazione.
                CellaImmagine.Testo = DescrizioneOrganizzazione
            End If

            'DESCRIZIONE AREA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna = True, True, False) Then
                ' Area cell. This block sets the pattern that site, building, floor, room and
                ' workstation repeat: a database description for a real area, or a load/unload
                ' marker when the area is the system one.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).NomeColonna)).Index, Indice)
                ' The Guids are compared through their string forms. Equal Guids produce identical
                ' strings, so this is an equality test on SIDArea against GUID_SISTEMA.
                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    ' Cleared right before the lookup so that, if the lookup fails without writing
                    ' the buffer, the cell shows empty text and not the previous column's text.
                    StringaDescrizione = ""
                    ' Reads the area description for the organisation and area pair into
                    ' StringaDescrizione. The Boolean result decides only the colour and the icon.
                    ' The text below is shown either way.
                    If FunzioniTabelle.LeggiDescrizioneArea( _
                        Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                        StringaDescrizione, SIDOrganizzazione, SIDArea) = True Then

                        ' Lookup succeeded: black text with the ordinary area icon.
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)

                    Else
                        ' Lookup failed: red text and the "forbidden" area icon flag the area as
                        ' unreadable or unknown for this organisation.
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)

                    End If
                    ' Assigned after both branches, so a failed lookup shows whatever the buffer
                    ' holds, which is empty unless the lookup wrote something before returning
                    ' False.
                    CellaImmagine.Testo = StringaDescrizione

                    'RIMUOVO IL GRASSETTO
                    CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else
                    ' System-area case. No lookup is made. The workstation Guid alone picks the
                    ' marker: the load workstation gives Carico, and any other workstation gives
                    ' Scarico.
                    If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImmagine.Testo = My.Resources.Carico

                        ' The bold flag is OR-ed onto the grid font's own style. A grid font in
                        ' italic, for example, becomes bold italic here.
                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        ' Any workstation other than the load one, including an empty Guid, falls
                        ' into this unload branch with red bold text.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If

            End If

            'DESCRIZIONE SITO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna = True, True, False) Then

                ' Site cell. It follows the area logic, including the SIDArea test: even the site
                ' column switches to the load/unload marker when the area is the system one.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).NomeColonna)).Index, Indice)

                ' The test is on SIDArea, not on SIDSito. For a system area, the site, building,
                ' floor, room and workstation columns all show the same Carico or Scarico marker.
                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    StringaDescrizione = ""
                    ' The site lookup is keyed by organisation, area and site. Each deeper level
                    ' of the location adds one key to the previous call's key list.
                    If FunzioniTabelle.LeggiDescrizioneSito( _
                        Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                        StringaDescrizione, SIDOrganizzazione, SIDArea, SIDSito) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)

                    Else
                        ' Failure gives red text with the forbidden site icon. The text is still
                        ' assigned below from the buffer.
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)

                    End If
                    CellaImmagine.Testo = StringaDescrizione

                    'RIMUOVO IL GRASSETTO
                    CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else
                    ' Same load/unload choice as the area column, so a row in the system area
                    ' shows matching markers across all location columns.
                    If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If

            End If

            'DESCRIZIONE BUILDING
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna = True, True, False) Then
                ' Building cell, built like the site cell one level deeper in the location
                ' hierarchy.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).NomeColonna)).Index, Indice)

                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    StringaDescrizione = ""
                    ' Keys are organisation, area, site and building. A building is resolved only
                    ' inside its site and area, so changing any parent key changes which
                    ' description is found.
                    If FunzioniTabelle.LeggiDescrizioneBuilding( _
                        Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                        StringaDescrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)

                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' The forbidden building icon marks a building key that the lookup could
                        ' not resolve.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)

                    End If

                    ' Set from the buffer whatever the lookup returned, followed by the font reset
                    ' used by every looked-up location column.
                    CellaImmagine.Testo = StringaDescrizione

                    'RIMUOVO IL GRASSETTO
                    CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else
                    ' System-area rows show the workstation-based marker here as well.
                    If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If

            End If

            'DESCRIZIONE PIANO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna = True, True, False) Then
                ' Floor cell.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).NomeColonna)).Index, Indice)

                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    StringaDescrizione = ""
                    ' The floor lookup takes the full chain of organisation, area, site, building
                    ' and floor.
                    If FunzioniTabelle.LeggiDescrizionePiano( _
                        Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                        StringaDescrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)

                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' Red text with the forbidden floor icon for an unresolved floor.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)

                    End If
                    CellaImmagine.Testo = StringaDescrizione

                    'RIMUOVO IL GRASSETTO
                    CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else
                    ' Same Carico or Scarico marker for system-area rows.
                    If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If

            End If

            'DESCRIZIONE ROOM
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna = True, True, False) Then
                ' Room cell, the deepest fixed level before the workstation.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).NomeColonna)).Index, Indice)

                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    StringaDescrizione = ""
                    ' Keys run from organisation down to room, six identifiers in all. A room is
                    ' unique only within its whole parent chain.
                    If FunzioniTabelle.LeggiDescrizioneRoom( _
                        Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                        StringaDescrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' The forbidden room icon signals a failed room lookup.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    End If
                    CellaImmagine.Testo = StringaDescrizione

                    'RIMUOVO IL GRASSETTO
                    CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else
                    ' For system-area rows the room column mirrors the load or unload marker.
                    If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If

            End If

            'DESCRIZIONE POSTAZIONE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True, True, False) Then
                ' Workstation cell. Unlike the other location levels, its lookup depends on the
                ' database version and can also report whether the workstation is a container.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, Indice)

                ' A real area reads the workstation description. The system area falls through to
                ' the load/unload marker at the end of the block.
                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    StringaDescrizione = ""

                    ' Version split. A database version of 3.0.0 or lower, for example 2.5, uses
                    ' the older lookup, which has no container flag. A version such as 3.0.1 uses
                    ' the newer lookup, which also fills SwPostazioneContenitore.
                    If Me.VersioneDataBase_internal <= New Version(3, 0, 0) Then
                        ' The older lookup is keyed only by organisation and workstation, not by
                        ' the location chain, and it does not receive SwPostazioneContenitore.
                        If FunzioniTabelle.LeggiDescrizionePostazione250(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, SIDOrganizzazione, SIDPostazione) = True Then

                            CellaImmagine.Style.ForeColor = Color.Black


                            ' On this path the flag has not been passed to any call, so it still
                            ' holds its initial False and the plain workstation icon is the one
                            ' shown.
                            If SwPostazioneContenitore = False Then
                                CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                            Else
                                CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                            End If

                        Else
                            ' Failed workstation lookup on the older schema: red text with the
                            ' forbidden workstation icon.
                            CellaImmagine.Style.ForeColor = Color.Red
                            CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                        End If

                    Else
                        ' The newer lookup receives SwPostazioneContenitore before the description
                        ' buffer, and the icon test that follows reads that flag.
                        If FunzioniTabelle.LeggiDescrizionePostazione301 _
                            (Me.NomeServer_internal, _
                            Me.NomeDataBase_internal, _
                            ConnectionTimeOut_internal, _
                            SwPostazioneContenitore, _
                            StringaDescrizione, _
                            SIDOrganizzazione, _
                            SIDPostazione) = True Then
                            CellaImmagine.Style.ForeColor = Color.Black


                            ' A workstation that the lookup reports as a container gets the
                            ' container icon. Otherwise it gets the ordinary workstation icon.
                            If SwPostazioneContenitore = False Then
                                CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                            Else
                                CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                            End If

                        Else
                            ' Failed workstation lookup on the newer schema: same red forbidden
                            ' styling as the older path.
                            CellaImmagine.Style.ForeColor = Color.Red
                            CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                        End If

                    End If
                    ' One text assignment serves both version branches. The buffer was cleared
                    ' before the branch split.
                    CellaImmagine.Testo = StringaDescrizione

                    'RIMUOVO IL GRASSETTO
                    CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else
                    ' A system-area row shows the load or unload marker in the workstation column
                    ' too, decided by the same workstation Guid.
                    If SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If

            End If

            'DESCRIZIONE HARDWARE ESTESA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).SwMostraColonna = True, True, False) Then
                ' Must run before the text is read at the end of this block. The call builds the
                ' extended description for the organisation and hardware pair, and it leaves the
                ' result in Icone_internal.StringaHardwareCorrente instead of returning it.
                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware( _
                        Me.NomeServer_internal, Me.NomeDataBase_internal, _
                        SIDOrganizzazione, _
                        SIDHardware)

                ' Extended description cell. It has no success or failure branch and sets no
                ' colour or font.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).NomeColonna)).Index, Indice)

                ' The icon is resolved from the hardware type:
                ' CodiceIconaDinamicaPerSIDTipoHardware maps organisation and type to an index
                ' into the dynamic image list.
                CellaImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images( _
                        Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                            Me.NomeServer_internal, Me.NomeDataBase_internal, _
                            Me.SIDOrganizzazione, SIDTipoHardware))

                ' Reads the string prepared by the earlier
                ' GeneraStringaEstesaDescrizioneOggettoHardware call. Moving this before that call
                ' would show the text built for whatever hardware was described last.
                CellaImmagine.Testo = Icone_internal.StringaHardwareCorrente


            End If

            'DESCRIZIONE TIPO HARDWARE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).SwMostraColonna = True, True, False) Then
                ' Hardware type cell. This and the manufacturer and model cells share the
                ' type-based icon on success and one generic forbidden icon on failure.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' Type description lookup keyed by organisation and hardware type.
                If FunzioniTabelle.LeggiDescrizioneTipoHardware( _
                    Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDTipoHardware) = True Then

                    CellaImmagine.Style.ForeColor = Color.Black

                    ' Success reuses the same type-dependent dynamic icon as the extended
                    ' description column.
                    CellaImmagine.Immagine = _
                        Icone_internal.ImageListDinamica.Images( _
                            Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                                Me.NomeServer_internal, Me.NomeDataBase_internal, _
                                Me.SIDOrganizzazione, SIDTipoHardware))
                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Failure uses the generic unknown/forbidden icon, because there is no
                    ' per-type icon to show without a resolved type.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE PRODUTTORE HARDWARE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).SwMostraColonna = True, True, False) Then
                ' Manufacturer cell.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' A manufacturer is resolved inside its hardware type: the keys are organisation,
                ' type and manufacturer.
                If FunzioniTabelle.LeggiDescrizioneProduttoreHardware( _
                    Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black

                    ' The icon still depends on the hardware type, not on the manufacturer.
                    CellaImmagine.Immagine = _
                        Icone_internal.ImageListDinamica.Images( _
                            Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                                Me.NomeServer_internal, Me.NomeDataBase_internal, _
                                Me.SIDOrganizzazione, SIDTipoHardware))

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' An unresolved manufacturer gets the generic unknown/forbidden icon.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE MODELLO HARDWARE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).SwMostraColonna = True, True, False) Then
                ' Model cell.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' The model lookup uses the type → manufacturer → model chain, so a model key is
                ' meaningful only together with its type and manufacturer.
                If FunzioniTabelle.LeggiDescrizioneModelloHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black

                    CellaImmagine.Immagine = _
                        Icone_internal.ImageListDinamica.Images( _
                            Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                                Me.NomeServer_internal, Me.NomeDataBase_internal, _
                                Me.SIDOrganizzazione, SIDTipoHardware))

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Same generic forbidden icon as the type and manufacturer columns.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE CENTRO DI COSTO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna = True, True, False) Then
                ' Cost centre cell. This starts a three-level chain of cost centre, sub cost
                ' centre and sub-sub cost centre.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' Top-level lookup, keyed by organisation and cost centre.
                If FunzioniTabelle.LeggiDescrizioneCentroCosto( _
                    Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDCentroCosto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Red text with the forbidden cost centre icon when the cost centre cannot be
                    ' resolved.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE CENTRO SUB COSTO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna = True, True, False) Then
                ' Sub cost centre cell, one level below the cost centre.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' The keys include the parent cost centre, so the same sub key under a different
                ' parent gives a different result.
                If FunzioniTabelle.LeggiDescrizioneCentroSubCosto(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Forbidden sub cost centre icon on failure.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)

                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE CENTRO SUB SUB COSTO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna = True, True, False) Then
                ' Sub-sub cost centre cell, the third level.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' Keys are organisation plus the full cost centre chain of three identifiers.
                If FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Forbidden sub-sub cost centre icon on failure.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)

                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE CONTRATTO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).SwMostraColonna = True, True, False) Then
                ' Contract cell. The priority and coverage columns below are both resolved within
                ' this contract.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' Contract description lookup keyed by organisation and contract.
                If FunzioniTabelle.LeggiDescrizioneContratto250(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDContratto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Forbidden contract icon with red text when the lookup fails.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE PRIORITA'
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).SwMostraColonna = True, True, False) Then
                ' Priority cell.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' A priority is looked up inside its contract: the keys are organisation, contract
                ' and priority.
                If FunzioniTabelle.LeggiDescrizionePriorità250 _
                    (Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDContratto, SIDPriorità) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Forbidden priority icon on failure.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE COPERTURA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).SwMostraColonna = True, True, False) Then
                ' Coverage cell.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' Like priority, coverage is looked up inside the contract, with keys
                ' organisation, contract and coverage.
                If FunzioniTabelle.LeggiDescrizioneCopertura250 _
                    (Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDContratto, SIDCopertura) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Forbidden coverage icon on failure.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)

                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE FORNITORE DI ACQUISTO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).SwMostraColonna = True, True, False) Then
                ' Purchase supplier cell.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' Supplier lookup keyed by organisation and supplier only.
                If FunzioniTabelle.LeggiDescrizioneFornitore(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDFornitore) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red

                    ' Forbidden supplier icon on failure.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)

                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'DESCRIZIONE GRUPPO DI SUPPORTO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna = True, True, False) Then
                ' Support group cell, the last of the looked-up description columns.
                CellaImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, Indice)

                StringaDescrizione = ""
                ' Support group lookup keyed by organisation and support group.
                If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    StringaDescrizione, SIDOrganizzazione, SIDGruppoSupporto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    ' Forbidden support group icon on failure.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

                End If
                CellaImmagine.Testo = StringaDescrizione

                'RIMUOVO IL GRASSETTO
                CellaImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            'NUMERO BOLLA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NUMERO_BOLLA).SwMostraColonna = True, True, False) Then
                ' From here on the columns are plain cells filled straight from member fields,
                ' with no lookup.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NUMERO_BOLLA).NomeColonna)).Index, Indice)

                ' The delivery note number is written as it is, with no empty-value test.
                Cella.Value = NumeroBolla

            End If

            'DATA BOLLA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_BOLLA).SwMostraColonna = True, True, False) Then
                ' DATA_DUMMY marks "no date". In that case the cell is not touched and stays
                ' empty, so no placeholder date is shown.
                If DataBolla <> ModuloInizio.DATA_DUMMY Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_BOLLA).NomeColonna)).Index, Indice)
                    Cella.Value = DataBolla

                End If
            End If

            'DATA DECORRENZA GARANZIA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).SwMostraColonna = True, True, False) Then
                ' A warranty start equal to DATA_DUMMY leaves this cell empty, and it also
                ' suppresses the warranty expiry cell further down.
                If DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).NomeColonna)).Index, Indice)
                    Cella.Value = DataDecorrenzaGaranzia

                End If
            End If

            'DURATA GARANZIA MESI
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).SwMostraColonna = True, True, False) Then
                ' Warranty length in months is written as it is, even when no start date exists.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).NomeColonna)).Index, Indice)
                Cella.Value = DurataGaranziaMesi

            End If

            'DATA SCADENZA GARANZIA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).SwMostraColonna = True, True, False) Then
                ' The expiry cell is gated on the warranty start date, not on the expiry date.
                ' With no start date it stays empty whatever DataScadenzaGaranzia holds.
                If DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then

                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).NomeColonna)).Index, Indice)
                    ' Shows the stored expiry date. It is not computed here from the start date
                    ' and the length in months.
                    Cella.Value = DataScadenzaGaranzia

                    ' Date.Today is today at midnight. An expiry dated yesterday is earlier and
                    ' turns red and bold, while an expiry dated today at midnight is not earlier
                    ' and stays black.
                    If DataScadenzaGaranzia < Date.Today Then
                        Cella.Style.ForeColor = Color.Red
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)

                    Else
                        ' Still in warranty: black text with the grid font's own style.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    End If
                End If
            End If

            'DESCRIZIONE HARDWARE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).SwMostraColonna = True, True, False) Then
                ' Free-form hardware description, copied as it is.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).NomeColonna)).Index, Indice)
                Cella.Value = DescrizioneHardware

            End If

            'DATA ULTIMO AGGIORNAMENTO AUTOMATICO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True, True, False) Then
                ' Same DATA_DUMMY rule: no automatic update recorded means an empty cell.
                If DataUltimoAggiornamentoAutomatico <> ModuloInizio.DATA_DUMMY Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, Indice)
                    Cella.Value = DataUltimoAggiornamentoAutomatico

                End If
            End If

            'ATTIVA AGGIORNAMENTO AUTOMATICO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True, True, False) Then
                ' The automatic-update switch is copied as it is into its cell.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, Indice)
                Cella.Value = AttivaAggiornamentoAutomatico

            End If

            'ATTIVA ASSISTENZA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).NomeColonna)).Index, Indice)
                ' The assistance switch is copied as it is.
                Cella.Value = AttivaAssistenzaHardware

            End If

            'NOME NETBIOS
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOME_NETBIOS).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOME_NETBIOS).NomeColonna)).Index, Indice)
                ' NetBIOS name, copied as it is.
                Cella.Value = NomeNetBIOS

            End If

            'DATA ULTIMA LOGIN
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).SwMostraColonna = True, True, False) Then
                ' The last login date is shown only when it is not the DATA_DUMMY sentinel.
                If DataUltimaLogin <> ModuloInizio.DATA_DUMMY Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).NomeColonna)).Index, Indice)
                    Cella.Value = DataUltimaLogin

                End If
            End If

            'LOGIN UTENTE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LOGIN_UTENTE).SwMostraColonna = True, True, False) Then
                ' User login, copied as it is.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LOGIN_UTENTE).NomeColonna)).Index, Indice)
                Cella.Value = LoginUtente

            End If

            'NOME UTENTE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOME_UTENTE).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOME_UTENTE).NomeColonna)).Index, Indice)
                ' User name, copied as it is.
                Cella.Value = NomeUtente

            End If

            'DOMINIO WORKGROUP
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).NomeColonna)).Index, Indice)
                ' Domain or workgroup, copied as it is.
                Cella.Value = DominioWorkgroup

            End If

            'NOME SISTEMA OPERATIVO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).NomeColonna)).Index, Indice)
                ' The operating system columns (name, version, service pack, language) are all
                ' copied as they are from their fields.
                Cella.Value = NomeSistemaOperativo

            End If

            'VERSIONE SISTEMA OPERATIVO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).NomeColonna)).Index, Indice)
                Cella.Value = VersioneSistemaOperativo

            End If

            'SERVICE PACK SISTEMA OPERATIVO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).NomeColonna)).Index, Indice)
                Cella.Value = ServicePackSistemaOperativo

            End If

            'LINGUA SISTEMA OPERATIVO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).NomeColonna)).Index, Indice)
                Cella.Value = LinguaSistemaOperativo

            End If

            'RAM
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.RAM).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.RAM).NomeColonna)).Index, Indice)
                ' RAM is written as the raw field value, with no unit conversion or formatting
                ' here.
                Cella.Value = RAM

            End If

            'TIPO CPU
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.TIPO_CPU).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.TIPO_CPU).NomeColonna)).Index, Indice)
                ' CPU type, copied as it is.
                Cella.Value = TipoCPU

            End If

            'NUMERO CPU
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NUMERO_CPU).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NUMERO_CPU).NomeColonna)).Index, Indice)
                ' CPU count, copied as it is.
                Cella.Value = NumeroCPU

            End If

            'VELOCITA CPU
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.VELOCITA_CPU).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.VELOCITA_CPU).NomeColonna)).Index, Indice)
                ' CPU speed, written as the raw field value.
                Cella.Value = VelocitàCPU

            End If

            'DEPRECATO INDIRIZZO MAC
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).NomeColonna)).Index, Indice)
                ' The stored single MAC address field is shown as it is.
                Cella.Value = IndirizzoMAC

            End If

            'DEPRECATO INDIRIZZO IP V4
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).NomeColonna)).Index, Indice)
                ' The stored single IPv4 field is shown as it is.
                Cella.Value = IndirizzoIPv4

            End If

            'MATRICOLA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.MATRICOLA).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.MATRICOLA).NomeColonna)).Index, Indice)
                ' The manually kept serial tag, compared below with MatricolaRilevata in the
                ' detected-serial column.
                Cella.Value = Matricola

            End If

            'SERIAL NUMBER
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.SERIAL_NUMBER).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.SERIAL_NUMBER).NomeColonna)).Index, Indice)
                ' The manually kept serial number, compared below with SerialNumberRilevato.
                Cella.Value = SerialNumber

            End If

            'VERSIONE BIOS
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.VERSIONE_BIOS).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.VERSIONE_BIOS).NomeColonna)).Index, Indice)
                ' BIOS version, copied as it is.
                Cella.Value = VersioneBIOS

            End If

            'DATA BIOS
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_BIOS).SwMostraColonna = True, True, False) Then
                ' A BIOS date equal to DATA_DUMMY leaves the cell empty.
                If DataBIOS <> ModuloInizio.DATA_DUMMY Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_BIOS).NomeColonna)).Index, Indice)
                    Cella.Value = DataBIOS

                End If
            End If

            'PASSWORD BIOS
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.PASSWORD_BIOS).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.PASSWORD_BIOS).NomeColonna)).Index, Indice)
                ' The BIOS password field is written into the grid as it is.
                Cella.Value = PasswordBIOS

            End If

            'LOGIN OPERATORE MODIFICA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, Indice)
                ' Login of the operator who last modified the item.
                Cella.Value = LoginOperatoreModifica

            End If

            'DATA MODIFICA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_MODIFICA).SwMostraColonna = True, True, False) Then
                ' The modification date is shown only when it is not the DATA_DUMMY sentinel.
                If DataModifica <> ModuloInizio.DATA_DUMMY Then
                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_MODIFICA).NomeColonna)).Index, Indice)
                    Cella.Value = DataModifica

                End If
            End If

            'NOTE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOTE).SwMostraColonna = True, True, False) Then

                ' Notes cell.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.NOTE).NomeColonna)).Index, Indice)
                ' The note text goes through NormalizzaCampoFreeText before display instead of
                ' being copied as it is.
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(Note)

            End If

            'DEPRECATO INDIRIZZO IPv6
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6).NomeColonna)).Index, Indice)
                ' The stored single IPv6 field is shown as it is.
                Cella.Value = IndirizzoIPv6

            End If

            'MATRICOLA RILEVATA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).SwMostraColonna = True, True, False) Then
                ' Detected serial tag cell. Its background shows whether the manual value was
                ' changed away from the detected one.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).NomeColonna)).Index, Indice)

                Cella.Value = MatricolaRilevata

                'EVIDNZIO LE MODIFICHE MANUALI
                If Trim(MatricolaRilevata) <> "" And Trim(UCase(Matricola)) <> Trim(UCase(MatricolaRilevata)) Then
                    ' Yellow only when a detected value exists and differs from the manual one,
                    ' ignoring case and outer spaces. A manual " ab12 " against a detected "AB12"
                    ' stays white, "AB12" against "AB13" turns yellow, and a blank detected value
                    ' always stays white.
                    Cella.Style.BackColor = System.Drawing.Color.Yellow
                Else
                    ' The background is set explicitly to the window colour in the matching case,
                    ' so the cell does not keep a highlight from another style source.
                    Cella.Style.BackColor = SystemColors.Window
                End If

            End If

            'SERIAL NUMBER RILEVATO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).SwMostraColonna = True, True, False) Then
                ' Detected serial number cell, with the same highlighting rule as the detected
                ' serial tag.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).NomeColonna)).Index, Indice)

                Cella.Value = SerialNumberRilevato

                'EVIDNZIO LE MODIFICHE MANUALI
                If Trim(SerialNumberRilevato) <> "" And Trim(UCase(SerialNumber)) <> Trim(UCase(SerialNumberRilevato)) Then
                    ' Yellow when the detected serial is non-blank and differs from the manual
                    ' SerialNumber after trimming and upper-casing both.
                    Cella.Style.BackColor = System.Drawing.Color.Yellow
                Else
                    Cella.Style.BackColor = SystemColors.Window
                End If

            End If

            'UUID
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.UUID).SwMostraColonna = True, True, False) Then
                ' UUID cell.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.UUID).NomeColonna)).Index, Indice)
                ' GUID_NULLO means no UUID, which is shown as empty text instead of a string of
                ' zeros.
                If UUID <> ModuloInizio.GUID_NULLO Then
                    Cella.Value = UUID.ToString
                Else
                    ' An empty string, not Nothing, is assigned, so the cell holds a value even
                    ' when no UUID exists.
                    Cella.Value = ""
                End If
                'EVIDNZIO LE MODIFICHE MANUALI
                If UUIDRilevato <> ModuloInizio.GUID_NULLO And UUIDRilevato <> UUID Then
                    ' Highlighted when a detected UUID exists and differs from the stored one.
                    ' Guids are compared by value here, so case does not matter.
                    Cella.Style.BackColor = System.Drawing.Color.Yellow
                Else
                    Cella.Style.BackColor = SystemColors.Window
                End If

            End If

            'UUID RILEVATO
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.UUID_RILEVATO).SwMostraColonna = True, True, False) Then
                ' Detected UUID cell, which mirrors the UUID cell from the detected side.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.UUID_RILEVATO).NomeColonna)).Index, Indice)

                ' The highlight is evaluated only when a detected UUID exists. With no detected
                ' UUID the cell gets empty text and its background is left unchanged.
                If UUIDRilevato <> ModuloInizio.GUID_NULLO Then
                    ' The Guid value itself is stored, not its string form as in the UUID column,
                    ' so the grid formats it.
                    Cella.Value = UUIDRilevato
                    'EVIDNZIO LE MODIFICHE MANUALI
                    If UUID <> UUIDRilevato Then
                        ' Yellow when the stored UUID differs from the detected one, including a
                        ' stored UUID that is GUID_NULLO while a detected one exists.
                        Cella.Style.BackColor = System.Drawing.Color.Yellow
                    Else
                        Cella.Style.BackColor = SystemColors.Window
                    End If
                Else
                    ' No detected UUID: empty text, with no background assignment.
                    Cella.Value = ""
                End If

            End If

            'LOGIN OPERATORE CREAZIONE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna = True, True, False) Then
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).NomeColonna)).Index, Indice)
                ' Login of the operator who created the item, copied as it is.
                Cella.Value = LoginOperatoreCreazione

            End If

            'DATA CREAZIONE
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_CREAZIONE).SwMostraColonna = True, True, False) Then
                ' Creation date cell.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DATA_CREAZIONE).NomeColonna)).Index, Indice)
                ' The creation date is compared with the SQL Server minimum datetime, not with
                ' DATA_DUMMY, and the cell stays empty when they are equal.
                If DataCreazione <> System.Data.SqlTypes.SqlDateTime.MinValue Then Cella.Value = DataCreazione
            End If

            'PART NUMBER
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.PART_NUMBER).SwMostraColonna = True, True, False) Then

                ' Part number cell. Unlike the other plain columns, its value comes from a
                ' database lookup.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.PART_NUMBER).NomeColonna)).Index, Indice)

                'PART NUMBER
                If FunzioniTabelle.LeggiPartNumber(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                    PartNumber, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = True Then
                    ' The lookup is handed the PartNumber field along with the type, manufacturer
                    ' and model keys, and the cell shows that field when the lookup returns True.
                    Cella.Value = PartNumber
                Else
                    ' A failed part number lookup shows an empty cell, whatever PartNumber held
                    ' before.
                    Cella.Value = ""
                End If

            End If

            'DESCRIZIONE PRODUTTORE RILEVATA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).SwMostraColonna = True, True, False) Then
                ' Detected manufacturer text, shown as it is and not compared with the looked-up
                ' manufacturer description.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).NomeColonna)).Index, Indice)
                Cella.Value = DescrizioneProduttoreRilevata

            End If

            'DESCRIZIONE MODELLO RILEVATA
            If IIf(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).SwMostraColonna = True, True, False) Then
                ' Detected model text, shown as it is.
                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno.ColonnaPerIndice(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).NomeColonna)).Index, Indice)
                Cella.Value = DescrizioneModelloRilevata

            End If

            'RIDETERMINO LA LARGHEZZA DELLE COLONNE
            If Indice <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' Resizes all columns only when the new row index is at most the first displayed
                ' row plus the count of fully displayed rows. With the view starting at row 10 and
                ' showing 20 rows, a new row 30 triggers the resize and row 45 does not, so rows
                ' added far below the view skip this cost.
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If

    End Sub


End Class

' Records one hardware move in the form's transfer grid. Everything it needs comes from the form's
' _internal fields, not from parameters, so a caller sets hardware, organisation, origin and
' destination SIDs, date, reason and operator before each call.
' TabellaTrasferimentiHardwarePerPostazioneInterno_internal, indexed by
' IndiceColonnaTabellaTrasferimentiHardwarePerPostazione, says whether each column is shown and
' gives the name used to find it in GrigliaDatiVB. Cell text comes from the LeggiDescrizione
' readers, each given server, database name and timeout, and icons come from Icone_internal's
' image list. A move takes two calls on one row: the first opens the row, and a later call for the
' same hardware fills the first row still open, so that row's Tag ends up holding both halves.
Imports LanleRix.ImageControls
''' <summary>
''' membri necessari per la generazione della form
''' </summary>
''' <remarks></remarks>
Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato
    Inherits FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico


#Region " elenco dichiarazioni "

#End Region

#Region " elenco proprietà "

#End Region

#Region " elenco metodi "

#Region " metodi per la gestione della griglia "

    ''' <summary>
    ''' aggiunta riga vuota ad una griglia contenente trasferimenti di armadi hardware
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AggiungiRigaTabellaTrasferimenti()

        ' Adds a move to the grid for the current workstation, or completes one. If the current
        ' workstation is the destination, a new row is created with the origin location. Otherwise
        ' the open row for this hardware receives the destination location. Each visible column
        ' then gets text, icon and colour: black with the normal icon when a description is found,
        ' red with a forbidden icon when not, and a bold Carico or Scarico label for system
        ' locations.
        Dim Indice As Integer
        ' RigaInt is either the row Rows.Add has just created or the row
        ' CercaPrimaRigaConScaricoLibero returned. After the branch, the cell writes use it only
        ' through Indice, so every change below lands on that one row.
        Dim RigaInt As DataGridViewRow
        ' The variable has the same name as its type. CType on a reference type returns the grid's
        ' own cell object, so setting Immagine, Testo or Style through this variable changes what
        ' the grid shows. Each visible column block points it at a fresh cell before writing, so
        ' no block writes into the previous column's cell.
        Dim DataGridViewImageAndTextCell As DataGridViewImageAndTextCell
        ' BoolTemp holds only the latest reader result. Each block tests it straight after its own
        ' call, so a failed read in one column cannot turn another column red.
        Dim BoolTemp As Boolean
        ' The initial False is relied on further down: only the 301 reader can change it.
        Dim SwTemp1 As Boolean = False
        ' Every description reader receives StrTemp1 in the same position, right after the
        ' timeout, and the cell text is taken from it once that reader returns.
        Dim StrTemp1 As String
        ' Nothing on a Guid gives Guid.Empty. Only the 350 reader fills this value.
        Dim SIDTemp1 As Guid = Nothing

        ' While a form close is requested, the grid is left untouched and the call does nothing.
        If SwRichiestaChiusuraForm_internal = False Then

            ' StrTemp1 is cleared before every description read as well, so a column never starts
            ' from another column's text.
            StrTemp1 = ""

            ' When this workstation is the destination, the move starts a new row holding the load
            ' side. Otherwise this call closes an existing row with the unload side.
            If SIDPostazioneCorrente_internal = SIDPostazioneA_internal Then
                ' Rows.Add() returns the index of the new row, which every cell lookup below uses.
                Indice = GrigliaDatiVB.Rows.Add()
                ' Fetching the row by that index gives the object whose Tag receives the load-side
                ' record. When the grid shows its new-row placeholder, Add puts the row before it
                ' and the returned index still names the added row. Rows.Add throws
                ' InvalidOperationException on a grid with a DataSource, so this grid's rows are
                ' managed unbound.
                RigaInt = GrigliaDatiVB.Rows(Indice)

                ' The six destination SIDs start as GUID_NULLO and the date passed is the load
                ' date. The unload path later writes the destination fields and DataScaricamento
                ' onto this same Tag object.
                RigaInt.Tag = New OggettoTrasferimentoHardwarePerPostazione(SIDOrganizzazione_internal, SIDHardware_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal, SIDRoomDa_internal, SIDPostazioneDa_internal, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, DataModifica_internal)
            Else
                ' Unload path: this workstation is the origin, so no row is added. Instead, the
                ' first row for this hardware whose unload side is still open gets completed. Such
                ' a row for SIDHardware_internal must already be in the grid, because its Index
                ' drives every later cell lookup.
                RigaInt = CercaPrimaRigaConScaricoLibero(SIDHardware_internal)
                ' No row is added on this path, so the row count stays the same and Indice names
                ' the found row. If no row came back, reading Index on Nothing would raise
                ' NullReferenceException before any cell or Tag field changed.
                Indice = RigaInt.Index

                ' Tag is typed Object, so these assignments are late-bound and resolved at run
                ' time, which requires Option Strict Off. If the Tag object lacks one of these
                ' members, a MissingMemberException is raised here rather than at compile time.
                RigaInt.Tag.SIDAreaA = SIDAreaA_internal
                RigaInt.Tag.SIDSitoA = SIDSitoA_internal
                RigaInt.Tag.SIDBuildingA = SIDBuildingA_internal
                RigaInt.Tag.SIDPianoA = SIDPianoA_internal
                RigaInt.Tag.SIDRoomA = SIDRoomA_internal
                ' Only the six destination SIDs and the unload date are written onto the Tag. The
                ' origin SIDs, hardware and organisation stored when the row was opened stay as
                ' they were, so the record is not rebuilt from this call's Da values.
                RigaInt.Tag.SIDPostazioneA = SIDPostazioneA_internal
                ' The unload date is DataModifica_internal, the same field that supplies the load
                ' date when a row is created.
                RigaInt.Tag.DataScaricamento = DataModifica_internal
            End If

            ' The organisation cell is written on both paths. On unload it rewrites that cell on
            ' the existing row.
            If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                ' The column is found by the upper-cased NomeColonna and must hold a
                ' DataGridViewImageAndTextCell; any other cell type makes CType throw
                ' InvalidCastException. Hidden columns are skipped entirely, so no lookup is made
                ' for them.
                DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                ' The organisation reader takes only the organisation SID after the output slot.
                ' The location readers further down each need the whole chain of parent SIDs
                ' instead.
                StrTemp1 = ""
                ' A failed read marks the cell with the forbidden icon and red text, and whatever
                ' StrTemp1 holds is still shown as its text.
                BoolTemp = LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal)
                ' On success the cell gets the plain organisation icon in black. For example, a
                ' reader that returns False and leaves StrTemp1 empty gives a red forbidden icon
                ' beside empty text.
                If BoolTemp = True Then
                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                Else
                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                End If
                ' The text is written after icon and colour, whatever the outcome. This column
                ' gets no font here, unlike the location columns, so it keeps whatever style the
                ' cell already inherits.
                DataGridViewImageAndTextCell.Testo = StrTemp1
            End If

            ' This must stay the same test as the one that chose between adding and completing a
            ' row. A new row gets only load-side cells and a completed row only unload-side cells,
            ' so any mismatch would fill the wrong half of the row.
            If SIDPostazioneCorrente_internal = SIDPostazioneA_internal Then

                ' The hardware column is filled on both paths from the same two Icone_internal
                ' calls, so an unload call replaces the load-time text and icon with freshly
                ' generated ones.
                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_HARDWARE).SwMostraColonna Then
                    ' GeneraStringaEstesaDescrizioneOggettoHardware is called for this hardware
                    ' before StringaHardwareCorrente is read two lines below. Keep that order.
                    Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal)
                    ' The icon expression that follows runs two nested lookups, both given the
                    ' server and database names. CercaTipoHardware finds the hardware's type, and
                    ' its result goes straight into CodiceIconaDinamicaPerSIDTipoHardware, which
                    ' yields the image key. A visible hardware column therefore costs these
                    ' lookups on every call.
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_HARDWARE).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    ' The hardware icon comes from ImageListIconeDinamiche_internal, keyed by the
                    ' dynamic icon code of the hardware's type, not from ImageListDinamica as in
                    ' the location columns.
                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, CercaTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal)))
                    ' The hardware text comes from Icone_internal's shared
                    ' StringaHardwareCorrente, not from a reader's output slot. No success flag is
                    ' tested, so this method sets no colour or forbidden icon on this cell.
                    DataGridViewImageAndTextCell.Testo = Icone_internal.StringaHardwareCorrente
                End If

                ' From here to the workstation column, every load-side location column follows one
                ' pattern. It resolves the cell, then either reads a description with the origin
                ' (Da) SIDs or, for a system area, shows the Carico or Scarico label.
                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_CARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_CARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    ' An area equal to GUID_SISTEMA marks a location that is not a real area. No
                    ' description is read; the cell shows the Carico label in green when the
                    ' origin workstation is GUID_POSTAZIONE_CARICO, otherwise Scarico in red.
                    ' Guid.ToString yields one fixed text per value, so these string comparisons
                    ' behave as value comparisons.
                    If SIDAreaDa_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        BoolTemp = LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaDa_internal)
                        ' Successful origin cells get the TRASFERIMENTI_..._DA icons. A failure
                        ' uses the same AREA_VIETATA icon as the destination area column, so on
                        ' failure the icon does not tell origin from destination.
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_AREA_DA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        ' FontStyle.Regular is zero, so Or-ing it keeps the grid font's own style,
                        ' while the Bold branch adds bold on top. Both branches set a font, so the
                        ' cell always receives one here.
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        ' Worked case: with SIDAreaDa_internal equal to GUID_SISTEMA and
                        ' SIDPostazioneDa_internal equal to GUID_POSTAZIONE_CARICO, the cell reads
                        ' Carico in bold green. The same area with any other workstation SID,
                        ' GUID_NULLO included, gives Scarico in bold red.
                        If SIDPostazioneDa_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            ' Or-ing Bold keeps the grid font's other style flags, so an italic
                            ' grid font gives bold italic here. Each branch builds a new Font from
                            ' GrigliaDatiVB.Font, so a later change to the grid's font does not
                            ' reach cells that already have their own.
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_CARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_CARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    ' The site column also tests the area, not the site. Every load-side location
                    ' column switches on SIDAreaDa_internal, so all six show either descriptions
                    ' or the Carico/Scarico label together.
                    If SIDAreaDa_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' The site reader receives both the area and the site SID, in that order,
                        ' after the output slot.
                        BoolTemp = LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_SITO_DA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneDa_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_CARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_CARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    If SIDAreaDa_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' Each reader one level deeper takes one more SID: area alone, then area
                        ' and site, then area, site and building, and so on down to the room. The
                        ' arguments are positional, so they must keep this parent-to-child order.
                        BoolTemp = LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_BUILDING_DA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneDa_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_CARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_CARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    If SIDAreaDa_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' The floor reader receives four SIDs, area, site, building and floor, all
                        ' from the Da set. Putting an A value in here would describe a place from
                        ' the other end of the move.
                        BoolTemp = LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_PIANO_DA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneDa_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_CARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_CARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    If SIDAreaDa_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' The room reader takes the full five-level origin chain. The workstation
                        ' readers in the next column take only the organisation and the
                        ' workstation SID.
                        BoolTemp = LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal, SIDRoomDa_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_ROOM_DA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneDa_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_CARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_CARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    ' In the system-area case the workstation column does not reach the version
                    ' switch, so no workstation reader runs for a Carico or Scarico cell.
                    If SIDAreaDa_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""

                        ' VersioneDataBase_internal decides which workstation reader runs. For
                        ' example, 2.5.0 and 3.0.0 use the 250 reader, 3.0.2 the 301 reader, and
                        ' 3.5.0 the 350 reader.
                        Select Case VersioneDataBase_internal

                            ' Is <= relies on System.Version's comparison operators, which compare
                            ' major, minor and build in turn. So 2.9.9 is below 3.0.0 and takes
                            ' this case.
                            Case Is <= New Version(3, 0, 0)
                                BoolTemp = LeggiDescrizionePostazione250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDPostazioneDa_internal)

                            ' A Case range includes both ends, so among three-part values exactly
                            ' 3.0.1, 3.0.2 and 3.0.3 take this reader.
                            Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                ' The 301 reader has an extra Boolean output before the text slot.
                                ' It is stored in SwTemp1 and picks between the plain and the
                                ' container icon further down.
                                BoolTemp = LeggiDescrizionePostazione301(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SwTemp1, StrTemp1, SIDOrganizzazione_internal, SIDPostazioneDa_internal)

                            Case Else
                                ' The 350 reader takes a Guid output slot, SIDTemp1, in the
                                ' position where the 301 reader takes its Boolean.
                                BoolTemp = LeggiDescrizionePostazione350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDTemp1, StrTemp1, SIDOrganizzazione_internal, SIDPostazioneDa_internal)

                        End Select

                        If BoolTemp = True Then
                            ' SwTemp1 is set only by the 301 reader. With the 250 and 350 readers
                            ' it keeps its initial False, so the plain load-side workstation icon
                            ' is shown.
                            If SwTemp1 = False Then
                                DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA)
                            Else
                                ' When the 301 reader returns SwTemp1 as True, the origin cell
                                ' shows the container variant of the workstation icon instead of
                                ' the plain one.
                                DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA)
                            End If
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            ' A failed read shows the same forbidden workstation icon, whichever
                            ' of the three readers ran.
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        ' Regular font is applied whether the read succeeded or failed. Only the
                        ' Carico and Scarico labels are set in bold.
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneDa_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_CARICAMENTO).SwMostraColonna Then
                    ' Reason and operator go in as plain cell values, not image-and-text cells, so
                    ' they get no icon or colour.
                    GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_CARICAMENTO).NomeColonna)).Index, Indice).Value = CausaleTrasferimento_internal
                End If

                ' The login is taken from LoginOperatoreModifica_internal at the time of this
                ' call. The unload call writes the same field into its own column, so each half
                ' shows whoever was set on the form when that half was recorded.
                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_CARICAMENTO).SwMostraColonna Then
                    GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_CARICAMENTO).NomeColonna)).Index, Indice).Value = LoginOperatoreModifica_internal
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_CARICAMENTO).SwMostraColonna Then
                    ' DATA_DUMMY stands for no date: the date cell is then left unset rather than
                    ' showing that value.
                    If DataModifica_internal <> DATA_DUMMY Then
                        ' The Date goes into Value as it is, so the column's own format decides
                        ' how it is displayed. The Tag's constructor received
                        ' DataModifica_internal even when it equals DATA_DUMMY; only the cell
                        ' skips that value.
                        GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_CARICAMENTO).NomeColonna)).Index, Indice).Value = DataModifica_internal
                    End If
                End If

            Else

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_HARDWARE).SwMostraColonna Then
                    ' The unload path rewrites the hardware cell on the found row in the same way
                    ' as on load, again generating the description before StringaHardwareCorrente
                    ' is read.
                    Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal)
                    ' The cell is resolved with Indice, which on this path is the index of the
                    ' found row, so the existing hardware cell is overwritten rather than a new
                    ' one filled.
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_HARDWARE).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, CercaTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal)))
                    DataGridViewImageAndTextCell.Testo = Icone_internal.StringaHardwareCorrente
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_SCARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_SCARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    ' Destination side mirrors the load side: SIDAreaA_internal decides whether
                    ' descriptions are read. The Carico label appears when SIDPostazioneA_internal
                    ' is GUID_POSTAZIONE_CARICO, otherwise Scarico.
                    If SIDAreaA_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' This is the same area reader as on load, given SIDAreaA_internal instead
                        ' of the origin area.
                        BoolTemp = LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaA_internal)
                        If BoolTemp = True Then
                            ' Successful destination cells get the TRASFERIMENTI_..._A icons, the
                            ' counterparts of the _DA icons on the origin side.
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_AREA_A)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneA_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_SCARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_SCARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    ' As on the load side, the area test governs every destination location
                    ' column, not just the area one.
                    If SIDAreaA_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' The destination chain mirrors the origin one: here area and site, then
                        ' one more A-level SID in each column after.
                        BoolTemp = LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_SITO_A)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneA_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_SCARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_SCARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    If SIDAreaA_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' The building reader gets the destination area, site and building, in
                        ' that order.
                        BoolTemp = LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal, SIDBuildingA_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_BUILDING_A)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneA_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_SCARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_SCARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    If SIDAreaA_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' The floor reader gets four destination SIDs, ending with
                        ' SIDPianoA_internal.
                        BoolTemp = LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal, SIDBuildingA_internal, SIDPianoA_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_PIANO_A)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneA_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If
                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_SCARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_SCARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    If SIDAreaA_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' The room reader gets the full five-level destination chain. It is the
                        ' last reader given a chain before the workstation column.
                        BoolTemp = LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal, SIDBuildingA_internal, SIDPianoA_internal, SIDRoomA_internal)
                        If BoolTemp = True Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_ROOM_A)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        If SIDPostazioneA_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                ' Unload workstation column. Unlike the load side, each version branch here sets
                ' its own icon and colour before the shared text and font are applied.
                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_SCARICAMENTO).SwMostraColonna Then
                    DataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_SCARICAMENTO).NomeColonna)).Index, Indice), DataGridViewImageAndTextCell)
                    If SIDAreaA_internal.ToString <> GUID_SISTEMA.ToString Then
                        StrTemp1 = ""
                        ' Same version split as on the load side, but here each case sets its own
                        ' icon and colour before the shared text and font below.
                        Select Case VersioneDataBase_internal
                            ' The version limits match the load-side switch, so both ends of a
                            ' move are read by the same reader as long as
                            ' VersioneDataBase_internal is unchanged between the two calls.
                            Case Is <= New Version(3, 0, 0)
                                BoolTemp = LeggiDescrizionePostazione250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StrTemp1, SIDOrganizzazione_internal, SIDPostazioneA_internal)
                                If BoolTemp = True Then
                                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_A)
                                Else
                                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                End If
                            ' SwTemp1 is local, and one call runs either the load or the unload
                            ' workstation block, never both. So the flag tested here comes only
                            ' from this read.
                            Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                BoolTemp = LeggiDescrizionePostazione301(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SwTemp1, StrTemp1, SIDOrganizzazione_internal, SIDPostazioneA_internal)
                                If BoolTemp = True Then
                                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                                    If SwTemp1 = False Then
                                        DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_A)
                                    Else
                                        ' A True flag from the 301 reader gives the destination
                                        ' container icon, the counterpart of the origin container
                                        ' icon.
                                        DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A)
                                    End If
                                Else
                                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                End If
                            Case Else
                                BoolTemp = LeggiDescrizionePostazione350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDTemp1, StrTemp1, SIDOrganizzazione_internal, SIDPostazioneA_internal)
                                If BoolTemp = True Then
                                    ' On this branch the icon key comes from
                                    ' CodiceIconaDinamicaPerSIDTipoPostazione, which takes the
                                    ' server and database names. A successful read here costs one
                                    ' lookup more than in the other two branches.
                                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Black
                                    ' Only the 350 reader returns a workstation type in SIDTemp1,
                                    ' and the icon here is chosen from that type.
                                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTemp1))
                                Else
                                    ' On failure SIDTemp1 is not consulted, and the cell gets the
                                    ' same forbidden workstation icon as in the other branches.
                                    DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                                    DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                End If
                        End Select
                        ' The text and Regular font are applied after whichever branch ran, so
                        ' every version ends with the reader's text in the cell.
                        DataGridViewImageAndTextCell.Testo = StrTemp1
                        DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
                    Else
                        ' On this side the label depends on the destination workstation. For
                        ' example, SIDPostazioneA_internal equal to GUID_POSTAZIONE_CARICO gives
                        ' Carico in bold green, and any other value gives Scarico in bold red.
                        If SIDPostazioneA_internal.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Carico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Green
                        Else
                            DataGridViewImageAndTextCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            DataGridViewImageAndTextCell.Testo = My.Resources.Scarico
                            DataGridViewImageAndTextCell.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Bold))
                            DataGridViewImageAndTextCell.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_SCARICAMENTO).SwMostraColonna Then
                    ' The reason written here is the same CausaleTrasferimento_internal used for
                    ' load rows, now placed in the unload column of the completed row.
                    GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_SCARICAMENTO).NomeColonna)).Index, Indice).Value = CausaleTrasferimento_internal
                End If

                ' The unload login cell takes the operator set on the form for this call, not the
                ' one stored when the row was opened.
                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_SCARICAMENTO).SwMostraColonna Then
                    GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_SCARICAMENTO).NomeColonna)).Index, Indice).Value = LoginOperatoreModifica_internal
                End If

                If TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_SCARICAMENTO).SwMostraColonna Then
                    ' Same rule for the unload date: DATA_DUMMY leaves the cell unset.
                    If DataModifica_internal <> DATA_DUMMY Then
                        ' The Tag's DataScaricamento was already set to DataModifica_internal,
                        ' DATA_DUMMY included, so the Tag and this cell can differ when no date is
                        ' given.
                        GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiHardwarePerPostazioneInterno_internal(IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_SCARICAMENTO).NomeColonna)).Index, Indice).Value = DataModifica_internal
                    End If
                End If

                ' Columns are resized only when the row lies in or just after the displayed range.
                ' For example, with the first displayed row at 10 and 20 rows shown, any Indice up
                ' to 30 passes. Resizing happens only on this unload path; new load rows never
                ' trigger it.
                If Indice <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                    'si aggiornano solo se è visibile la riga
                    GrigliaDatiVB.AutoResizeColumns()
                End If
            End If

        End If

    End Sub


#End Region

#End Region

End Class

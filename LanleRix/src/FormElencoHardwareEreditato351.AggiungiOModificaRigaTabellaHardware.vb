' Fills one row of the hardware grid from an OggettoHardware351, either appending a new row or
' rewriting an existing one, and does nothing once the form has been asked to close. A new row
' gets a pointer holding the object's organisation and hardware SIDs as its Tag. Each column is
' written only when its entry in TabellaHardware_internal has SwMostraColonna set, and the cell is
' found by the upper-cased column name. Columns that hold a SID show a description read from the
' database: black text with the normal icon when the read succeeds, red text with a "forbidden"
' icon when it fails. After all cells are set, the column widths are refitted if the row is near
' the visible part of the grid.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.ImageControls
Imports LanleRix.Pannelli
Imports LanleRix.ModuliComuni
Imports LanleRix.FunzioniTabelle
Imports LanleRix.ModuloFunzioniProcessiHardware
Imports LanleRix.ModuloFunzioniProcessiHardwareSQL
Imports LanleRix.Interfaccia
Imports LanleRix.FrameElementiAssegnati
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuloInizio

Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico

#Region "Parametri Privati"
#End Region

#Region "Eventi"
#End Region

#Region "Metodi"

#Region "Manipolazioni DataGridView"

    ''' <summary>
    ''' NumeroRiga is either -1, meaning "append a new row", or the index of a row already in
    ''' GrigliaDatiVB. OggettoHardwareCorrente supplies every value shown. Each description column
    ''' that is visible makes its own lookup call with NomeServer, NomeDataBase and
    ''' ConnectionTimeOut_internal. For example, with the type, manufacturer and model columns
    ''' visible, filling one row makes three description lookups plus the icon calls for the type.
    ''' Hiding a column in TabellaHardware_internal removes that cost for every row.
    ''' </summary>
    Public Overloads Sub AggiungiOModificaRigaTabellaHardware(ByVal NumeroRiga As Integer, ByRef OggettoHardwareCorrente As OggettoHardware351)
        ' Built only when a new row is appended. It pairs the organisation SID with the hardware
        ' SID so the row carries the keys of the object it shows.
        Dim PuntatoreOggettoHardwareCorrente As StoredProcedures.PuntatoreOggettoHardware
        ' Used for the plain text, date, number and flag columns, whose content goes into Value.
        Dim CellaCorrente As DataGridViewCell
        ' Used for the columns whose cells show an icon beside a text. Immagine and Testo are set
        ' separately, and the cell style (colour, font) is set on the same object.
        Dim CellIconaTestoCorrente As LanleRix.ImageControls.DataGridViewImageAndTextCell
        ' Passed to each of the three workstation-description lookups. After each lookup it is
        ' used as the key for the workstation-type icon, so the same variable is shared by the
        ' workstation, special-owner-workstation and entry/exit branches.
        Dim Guid As Guid
        ' Shared text buffer for every description lookup. It is reset to "" before each call so a
        ' column never shows the text left over from the column filled before it.
        Dim stringa As String = ""
        ' Passed only to LeggiPosizioneOggettoHardware and not read again in this method.
        Dim Matricola As String = ""

        ' While a close of the form has been requested, the method returns at once and neither
        ' adds a row nor touches any cell.
        If SwRichiestaChiusuraForm_internal = True Then
            Exit Sub
        Else

            ' -1 is the sentinel for a row that is not yet in the grid. Any other value must be a
            ' valid row index, because every later cell access uses it directly.
            If NumeroRiga = -1 Then
                ' Rows.Add returns the index of the row it created. That index replaces -1 in
                ' NumeroRiga, so all the cell lookups below address the new row.
                NumeroRiga = GrigliaDatiVB.Rows.Add
                Dim Riga As DataGridViewRow = GrigliaDatiVB.Rows(NumeroRiga)
                ' The pointer is built from the same object that fills the cells, so the Tag and
                ' the shown values always belong to one hardware record.
                PuntatoreOggettoHardwareCorrente = New StoredProcedures.PuntatoreOggettoHardware(OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDHardware)
                ' Only a new row gets a Tag here. When an existing index is passed, its Tag is
                ' left as it was, so the caller must pass an object matching that row.
                Riga.Tag = PuntatoreOggettoHardwareCorrente
            End If

            ' DESCRIZIONE ORGANIZZAZIONE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna = True Then
                ' The column is found by its name upper-cased with UCase, so the grid columns must
                ' be named in upper case. The assignment also requires the cell to be a
                ' DataGridViewImageAndTextCell. The organisation text comes straight from the
                ' object, with no lookup.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga)
                ' The organisation column always uses the same fixed icon, whatever the object
                ' holds.
                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                CellIconaTestoCorrente.Testo = OggettoHardwareCorrente.DescrizioneOrganizzazione
            End If

            ' DESCRIZIONE AREA
            ' DESCRIZIONE SITO
            ' DESCRIZIONE BUILDING
            ' DESCRIZIONE PIANO
            ' DESCRIZIONE ROOM
            ' DESCRIZIONE POSTAZIONE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna Or _
                Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna Or _
                Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna Or _
                Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna Or _
                Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna Or _
                Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then
                ' Called once for all six location columns instead of once per column, and only
                ' when at least one of them is visible. Or evaluates all six flags, which has no
                ' side effects here. It runs before the location blocks, which read the same SID
                ' fields it is given.
                ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDHardware, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito, OggettoHardwareCorrente.SIDBuilding, OggettoHardwareCorrente.SIDPiano, OggettoHardwareCorrente.SIDRoom, OggettoHardwareCorrente.SIDPostazione, Matricola)
            End If

            ' DESCRIZIONE AREA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna = True Then
                ' The area column, like the site, building, floor, room and workstation columns
                ' after it, has two cases. A real location is described from the database. A
                ' system location, when SIDArea equals GUID_SISTEMA, is shown as a fixed bold
                ' label.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga)
                ' SIDArea alone decides between the two cases for every location column. The
                ' object's other location SIDs are only read inside the branch that is chosen.
                If OggettoHardwareCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                    ' Cleared so that a failed lookup that leaves stringa untouched shows an empty
                    ' text instead of a previous column's description.
                    stringa = ""
                    ' Keyed by organisation and area. True gives black text and the area icon.
                    ' False gives red text and the forbidden-area icon. In both cases the cell
                    ' text is whatever stringa holds after the call.
                    If LeggiDescrizioneArea(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea) = True Then
                        CellIconaTestoCorrente.Style.ForeColor = Color.Black
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                    Else
                        CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                    End If
                    ' Testo is written after the If, so it is set on both the success and the
                    ' failure path.
                    CellIconaTestoCorrente.Testo = stringa
                    ' FontStyle.Regular is zero, so Or leaves the grid's own style unchanged. For
                    ' example, an italic grid font stays italic, not bold. This also clears a bold
                    ' font left on a reused row that earlier showed a system-location label.
                    CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' In a system location the checks run in a fixed order. SIDPostazione equal to
                    ' GUID_POSTAZIONE_CARICO gives "Carico" whatever the room is. Otherwise
                    ' GUID_POSTAZIONE_SCARICO_250 gives "Scarico". Otherwise SIDRoom equal to
                    ' GUID_ROOM_INGRESSO gives "Ingresso". Anything else falls through to
                    ' "Uscita".
                    If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ' The label comes from the project resources, not from the database, so no
                        ' lookup is made in this branch.
                        CellIconaTestoCorrente.Testo = My.Resources.Carico
                        ' Bold makes the system labels stand out from the regular-weight real
                        ' descriptions. For a grid font that is already bold, Or changes nothing.
                        CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellIconaTestoCorrente.Style.ForeColor = Color.Green
                    Else
                        ' Reached only when the workstation is not the load workstation. The
                        ' unload label is red, against the green of load and entry.
                        If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellIconaTestoCorrente.Testo = My.Resources.Scarico
                            CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        Else
                            ' The room test runs only after both workstation tests have failed, so
                            ' a load or unload workstation wins over the entry room.
                            If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                                CellIconaTestoCorrente.Testo = My.Resources.Ingresso
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Green
                            Else
                                ' The catch-all case: any system-location object that matched none
                                ' of the three tests above is labelled "Uscita" in red bold.
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                                CellIconaTestoCorrente.Testo = My.Resources.Uscita
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Red
                            End If
                        End If
                    End If
                End If
            End If

            ' DESCRIZIONE SITO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna = True Then
                ' Same two-case layout as the area column. Only the lookup function and its key
                ' change.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga)
                ' Compares the string forms of the two Guid values. These match exactly when the
                ' values match, so the branch taken is the same as in the area column.
                If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    stringa = ""
                    ' The site key is the chain organisation, area, site. A site SID is resolved
                    ' within its area, not on its own.
                    If LeggiDescrizioneSito(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito) = True Then
                        CellIconaTestoCorrente.Style.ForeColor = Color.Black
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                    Else
                        CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                    End If
                    CellIconaTestoCorrente.Testo = stringa
                    CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Same four-way fallback as the area column. In a system location every
                    ' visible location column shows the same label and colour.
                    If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellIconaTestoCorrente.Testo = My.Resources.Carico
                        CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellIconaTestoCorrente.Style.ForeColor = Color.Green
                    Else
                        If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellIconaTestoCorrente.Testo = My.Resources.Scarico
                            CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        Else
                            If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                                CellIconaTestoCorrente.Testo = My.Resources.Ingresso
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Green
                            Else
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                                CellIconaTestoCorrente.Testo = My.Resources.Uscita
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Red
                            End If
                        End If
                    End If
                End If
            End If

            ' DESCRIZIONE BUILDING
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna = True Then
                ' Building column, following the same pattern one level further down the location
                ' hierarchy.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga)
                If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    stringa = ""
                    ' The key grows by one level: organisation, area, site, building.
                    If LeggiDescrizioneBuilding(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito, OggettoHardwareCorrente.SIDBuilding) = True Then
                        CellIconaTestoCorrente.Style.ForeColor = Color.Black
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                    Else
                        CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    End If
                    CellIconaTestoCorrente.Testo = stringa
                    CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Fallback identical to the columns above. A change to the system-location
                    ' labels has to be repeated in each location block.
                    If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellIconaTestoCorrente.Testo = My.Resources.Carico
                        CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellIconaTestoCorrente.Style.ForeColor = Color.Green
                    Else
                        If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellIconaTestoCorrente.Testo = My.Resources.Scarico
                            CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        Else
                            If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                                CellIconaTestoCorrente.Testo = My.Resources.Ingresso
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Green
                            Else
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                                CellIconaTestoCorrente.Testo = My.Resources.Uscita
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Red
                            End If
                        End If
                    End If
                End If
            End If

            ' DESCRIZIONE PIANO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna = True Then
                ' Floor column, same pattern again.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga)
                If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    stringa = ""
                    ' Key chain organisation, area, site, building, floor. Every parent SID must
                    ' be consistent for the lookup to return True.
                    If LeggiDescrizionePiano(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito, OggettoHardwareCorrente.SIDBuilding, OggettoHardwareCorrente.SIDPiano) = True Then
                        CellIconaTestoCorrente.Style.ForeColor = Color.Black
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                    Else
                        CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    End If
                    CellIconaTestoCorrente.Testo = stringa
                    CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellIconaTestoCorrente.Testo = My.Resources.Carico
                        CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellIconaTestoCorrente.Style.ForeColor = Color.Green
                    Else
                        If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellIconaTestoCorrente.Testo = My.Resources.Scarico
                            CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        Else
                            If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                                CellIconaTestoCorrente.Testo = My.Resources.Ingresso
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Green
                            Else
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                                CellIconaTestoCorrente.Testo = My.Resources.Uscita
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Red
                            End If
                        End If
                    End If
                End If
            End If

            ' DESCRIZIONE ROOM
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna = True Then
                ' Room column, the last step of the hierarchical location chain.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga)
                If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    stringa = ""
                    ' Uses the full chain down to the room. A mismatch at any level gives the red
                    ' forbidden-room icon.
                    If LeggiDescrizioneRoom(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito, OggettoHardwareCorrente.SIDBuilding, OggettoHardwareCorrente.SIDPiano, OggettoHardwareCorrente.SIDRoom) = True Then
                        CellIconaTestoCorrente.Style.ForeColor = Color.Black
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                    Else
                        CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    End If
                    CellIconaTestoCorrente.Testo = stringa
                    CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellIconaTestoCorrente.Testo = My.Resources.Carico
                        CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellIconaTestoCorrente.Style.ForeColor = Color.Green
                    Else
                        If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellIconaTestoCorrente.Testo = My.Resources.Scarico
                            CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        Else
                            If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                                CellIconaTestoCorrente.Testo = My.Resources.Ingresso
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Green
                            Else
                                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                                CellIconaTestoCorrente.Testo = My.Resources.Uscita
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellIconaTestoCorrente.Style.ForeColor = Color.Red
                            End If
                        End If
                    End If
                End If
            End If

            ' DESCRIZIONE POSTAZIONE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True Then
                ' The workstation column differs from the other location columns in two ways. Its
                ' icon depends on the workstation type, and in a system location it still
                ' describes entry and exit workstations.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                If OggettoHardwareCorrente.SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then
                    stringa = ""
                    ' Keyed only by organisation and workstation, not by the area chain. The Guid
                    ' variable passed in is what the icon call below uses to choose the
                    ' workstation-type icon.
                    If LeggiDescrizionePostazione350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Guid, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDPostazione) = True Then
                        ' A successful lookup with a blank description gets the empty icon. The
                        ' fore colour is not set on this path, so the cell keeps whatever colour
                        ' it already had.
                        If stringa.Trim <> "" Then
                            CellIconaTestoCorrente.Style.ForeColor = Color.Black
                            ' The icon index comes from CodiceIconaDinamicaPerSIDTipoPostazione
                            ' with the organisation and the Guid variable. The image therefore
                            ' follows the workstation type, not a fixed picture.
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, Guid))
                        Else
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_VUOTA)
                        End If
                    Else
                        ' Failure is marked the same way as in the other location columns: red
                        ' text and the forbidden-workstation icon.
                        CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                    CellIconaTestoCorrente.Testo = stringa
                    CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' The system-location case begins with the same load and unload checks as the
                    ' other location columns.
                    If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellIconaTestoCorrente.Testo = My.Resources.Carico
                        CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellIconaTestoCorrente.Style.ForeColor = Color.Green
                    Else
                        If OggettoHardwareCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellIconaTestoCorrente.Testo = My.Resources.Scarico
                            CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        Else
                            ' Unlike the other location columns, an entry or exit room is not
                            ' given a fixed label. The workstation's own description is read
                            ' instead. For example, with SIDRoom equal to GUID_ROOM_USCITA the
                            ' real workstation name is shown. Any other room leaves the cell
                            ' exactly as it was.
                            If OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Or OggettoHardwareCorrente.SIDRoom = ModuloInizio.GUID_ROOM_USCITA Then
                                stringa = ""
                                ' Same lookup, icon and colour handling as the real-location
                                ' branch above, with stringa cleared first.
                                If LeggiDescrizionePostazione350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Guid, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDPostazione) = True Then
                                    If stringa.Trim <> "" Then
                                        CellIconaTestoCorrente.Style.ForeColor = Color.Black
                                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, Guid))
                                    Else
                                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_VUOTA)
                                    End If
                                Else
                                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                End If
                                ' Text and regular font are set only inside the entry/exit branch.
                                ' The load and unload branches above set their own bold style.
                                CellIconaTestoCorrente.Testo = stringa
                                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            End If
                        End If
                    End If
                End If
            End If

            ' DESCRIZIONE HARDWARE ESTESA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).SwMostraColonna = True Then
                ' Builds the extended description into Icone_internal, whose
                ' StringaHardwareCorrente is read three lines below. This call must stay before
                ' that read, or the cell would show the text left by the previous row.
                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDHardware)
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).NomeColonna)).Index, NumeroRiga)
                ' The icon index is chosen from the hardware SID itself, so two objects of the
                ' same type can still show different icons.
                CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDHardware))
                ' Reads the shared string filled by GeneraStringaEstesaDescrizioneOggettoHardware
                ' for this object's organisation and hardware SIDs.
                CellIconaTestoCorrente.Testo = Icone_internal.StringaHardwareCorrente
            End If

            ' DESCRIZIONE TIPO HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).SwMostraColonna = True Then
                ' Hardware type column. On failure it uses the generic unknown-forbidden icon
                ' instead of a type icon.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Keyed by organisation and hardware type only.
                If LeggiDescrizioneTipoHardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    ' On success the icon is looked up from the type SID, the same icon used by
                    ' the manufacturer and model columns below.
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware))
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    ' A type that cannot be read has no type icon to show, so the generic
                    ' unknown-forbidden image is used.
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE PRODUTTORE HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).SwMostraColonna = True Then
                ' Manufacturer column. Its icon comes from the hardware type, not from the
                ' manufacturer.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' The manufacturer is resolved within its type: the key is organisation, type,
                ' manufacturer.
                If LeggiDescrizioneProduttoreHardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware, OggettoHardwareCorrente.SIDProduttoreHardware) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    ' Uses the type SID for the icon, so the type, manufacturer and model cells of
                    ' one row show the same picture.
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware))
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE MODELLO HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).SwMostraColonna = True Then
                ' Model column, the third level of the type, manufacturer, model chain.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Key chain organisation, type, manufacturer, model. The same chain is later used
                ' for the part number lookup.
                If LeggiDescrizioneModelloHardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware, OggettoHardwareCorrente.SIDProduttoreHardware, OggettoHardwareCorrente.SIDModelloHardware) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware))
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE CENTRO DI COSTO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna = True Then
                ' Cost centre column, top of a three-level cost-centre chain.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Keyed by organisation and cost centre. Success and failure use the dedicated
                ' cost-centre icons.
                If LeggiDescrizioneCentroCosto(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDCentroCosto) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE CENTRO SUB COSTO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna = True Then
                ' Second cost level. The lookup needs the parent cost centre as well as the
                ' sub-centre SID.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Key organisation, cost centre, sub cost centre.
                If LeggiDescrizioneCentroSubCosto(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDCentroCosto, OggettoHardwareCorrente.SIDCentroSubCosto) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE CENTRO SUB SUB COSTO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna = True Then
                ' Third cost level, resolved under both of its parents.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Key organisation, cost centre, sub centre, sub-sub centre. A broken parent link
                ' turns this cell red even if the sub-sub SID itself exists.
                If LeggiDescrizioneCentroSubSubCosto(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDCentroCosto, OggettoHardwareCorrente.SIDCentroSubCosto, OggettoHardwareCorrente.SIDCentroSubSubCosto) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE CONTRATTO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).SwMostraColonna = True Then
                ' Contract column. The contract is resolved under the support supplier, not the
                ' purchase supplier.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Key organisation, support supplier, contract. The priority and coverage lookups
                ' below use the same first three SIDs.
                If LeggiDescrizioneContratto350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFornitoreSupporto, OggettoHardwareCorrente.SIDContratto) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE PRIORITA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).SwMostraColonna = True Then
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Priority is read within the contract: organisation, support supplier, contract,
                ' priority.
                If LeggiDescrizionePriorità350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFornitoreSupporto, OggettoHardwareCorrente.SIDContratto, OggettoHardwareCorrente.SIDPriorità) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE COPERTURA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).SwMostraColonna = True Then
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Coverage is read within the contract as well, with the coverage SID as the last
                ' key.
                If LeggiDescrizioneCopertura350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFornitoreSupporto, OggettoHardwareCorrente.SIDContratto, OggettoHardwareCorrente.SIDCopertura) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE FORNITORE CHE HA FATTO L'ACQUISTO DELL'OGGETTO HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).SwMostraColonna = True Then
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Purchase supplier column. LeggiDescrizioneFornitore is called again further down
                ' with SIDFornitoreSupporto for the support supplier column.
                If LeggiDescrizioneFornitore(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFornitoreAcquisto) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE GRUPPO SUPPORTO CON COMPETENZA SULL'OGGETTO HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna = True Then
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' The support group is keyed by its two type levels plus its own SID, under the
                ' organisation.
                If LeggiDescrizioneGruppoSupporto350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoGruppoSupporto1, OggettoHardwareCorrente.SIDTipoGruppoSupporto2, OggettoHardwareCorrente.SIDGruppoSupporto) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' NUMERO BOLLA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_BOLLA).SwMostraColonna = True Then
                ' Plain cell; the delivery-note number is written as the object holds it.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_BOLLA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NumeroBolla
            End If

            ' DATA BOLLA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BOLLA).SwMostraColonna = True Then
                ' DATA_DUMMY marks a date that is not set. In that case the cell is not written at
                ' all, so a new row shows it empty and a reused row keeps its previous value. The
                ' same rule applies to the other date columns guarded this way.
                If OggettoHardwareCorrente.DataBolla <> ModuloInizio.DATA_DUMMY Then
                    CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BOLLA).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoHardwareCorrente.DataBolla
                End If
            End If

            ' DATA DECORRENZA GARANZIA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).SwMostraColonna = True Then
                ' The warranty start date uses the same DATA_DUMMY guard.
                If OggettoHardwareCorrente.DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then
                    CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoHardwareCorrente.DataDecorrenzaGaranzia
                End If
            End If

            ' DURATA GARANZIA IN MESI
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).SwMostraColonna = True Then
                ' Duration in months is written with no check, so zero or any other stored value
                ' is shown as it is.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.DurataGaranziaMesi
            End If

            ' DATA SCADENZA GARANZIA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).SwMostraColonna = True Then
                ' The expiry cell is guarded by the start date, not by the expiry date itself.
                ' With no start date the expiry cell is left untouched.
                If OggettoHardwareCorrente.DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then
                    CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoHardwareCorrente.DataScadenzaGaranzia
                    ' Strict comparison with today's date. An expiry one day before today turns
                    ' red and bold, while an expiry equal to today stays black. A stored time of
                    ' day after midnight on today's date also counts as not yet expired.
                    If OggettoHardwareCorrente.DataScadenzaGaranzia < Date.Today Then
                        CellaCorrente.Style.ForeColor = Color.Red
                        CellaCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    Else
                        ' Colour and font are set on both paths so that a reused row whose
                        ' warranty was renewed loses the red bold style.
                        CellaCorrente.Style.ForeColor = Color.Black
                        CellaCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If
            End If

            ' DESCRIZIONE HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).SwMostraColonna = True Then
                ' Free description column, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.DescrizioneHardware
            End If

            ' DATA ULTIMO AGGIORNAMENTO AUTOMATICO DA SERVER
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
                ' Last automatic update date, shown only when it is not DATA_DUMMY.
                If OggettoHardwareCorrente.DataUltimoAggiornamentoAutomatico <> ModuloInizio.DATA_DUMMY Then
                    CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoHardwareCorrente.DataUltimoAggiornamentoAutomatico
                End If
            End If

            ' SW ATTIVA AGGIORNAMENTO AUTOMATICO DA SERVER
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
                ' Flag column; the cell receives the object's flag value as it is.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.AttivaAggiornamentoAutomatico
            End If

            ' SW ATTIVA ASSISTENZA HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).SwMostraColonna = True Then
                ' Assistance flag, written the same way as the automatic-update flag.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.AttivaAssistenzaHardware
            End If

            ' NOME NETBIOS
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_NETBIOS).SwMostraColonna = True Then
                ' NetBIOS name, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_NETBIOS).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NomeNetBIOS
            End If

            ' DATA ULTIMA LOGIN
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).SwMostraColonna = True Then
                ' Last login date, guarded by DATA_DUMMY like the other optional dates.
                If OggettoHardwareCorrente.DataUltimaLogin <> ModuloInizio.DATA_DUMMY Then
                    CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoHardwareCorrente.DataUltimaLogin
                End If
            End If

            ' LOGIN UTENTE CON LA QUALE E' AVVENUTA L'ULTIMA AUTENTICAZIONE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_UTENTE).SwMostraColonna = True Then
                ' Login of the user of the last authentication, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_UTENTE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.LoginUtente
            End If

            ' NOME UTENTE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_UTENTE).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_UTENTE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NomeUtente
            End If

            ' DOMINIO WORKGROUP
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).SwMostraColonna = True Then
                ' Domain or workgroup, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.DominioWorkgroup
            End If

            ' NOME SISTEMA OPERATIVO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                ' The operating system columns that follow are plain copies of the object's
                ' fields, with no lookup or formatting.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NomeSistemaOperativo
            End If

            ' VERSIONE SISTEMA OPERATIVO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.VersioneSistemaOperativo
            End If

            ' SERVICE PACK SISTEMA OPERATIVO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.ServicePackSistemaOperativo
            End If

            ' LINGUA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                ' The operating system language is written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.LinguaSistemaOperativo
            End If

            ' RAM
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.RAM).SwMostraColonna = True Then
                ' RAM is written as the object's value, with no unit conversion or formatting in
                ' this method.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.RAM).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.RAM
            End If

            ' TIPO CPU
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.TIPO_CPU).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.TIPO_CPU).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.TipoCPU
            End If

            ' NUMERO CPU
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CPU).SwMostraColonna = True Then
                ' CPU count, written as stored; the core and vCPU counts further down are separate
                ' columns.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CPU).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NumeroCPU
            End If

            ' VELOCITA CPU
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.VELOCITA_CPU).SwMostraColonna = True Then
                ' CPU speed, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.VELOCITA_CPU).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.VelocitàCPU
            End If

            ' MATRICOLA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA).SwMostraColonna = True Then
                ' Recorded serial code. The detected-code column below compares itself against
                ' this value.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.Matricola
            End If

            ' SERIAL NUMBER
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER).SwMostraColonna = True Then
                ' Recorded serial number. The detected serial column below compares itself against
                ' this value.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.SerialNumber
            End If

            ' VERSIONE BIOS
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_BIOS).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.VERSIONE_BIOS).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.VersioneBIOS
            End If

            ' DATA BIOS
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BIOS).SwMostraColonna = True Then
                ' The BIOS date is shown only when it is not DATA_DUMMY.
                If OggettoHardwareCorrente.DataBIOS <> ModuloInizio.DATA_DUMMY Then
                    CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_BIOS).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoHardwareCorrente.DataBIOS
                End If
            End If

            ' PASSWORD BIOS
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PASSWORD_BIOS).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PASSWORD_BIOS).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.PasswordBIOS
            End If

            ' LOGIN OPERATORE CHE HA EFFETTUATO L'ULTIMA ATTIVNA' DI MODIFICA SULL'OGGETTO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna = True Then
                ' Login of the operator who last changed the object, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.LoginOperatoreModifica
            End If

            ' DATA ULTIMA MODIFICA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_MODIFICA).SwMostraColonna = True Then
                ' Modification date, guarded by DATA_DUMMY.
                If OggettoHardwareCorrente.DataModifica <> ModuloInizio.DATA_DUMMY Then
                    CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoHardwareCorrente.DataModifica
                End If
            End If

            ' NOTE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE).NomeColonna)).Index, NumeroRiga)
                ' Notes go through NormalizzaCampoFreeText before display, so the cell may differ
                ' from the raw note text.
                CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoHardwareCorrente.Note)
            End If

            ' MATRICOLA RILEVATA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).NomeColonna)).Index, NumeroRiga)
                ' The detected code is always written, even when blank. Only the background colour
                ' depends on the comparison.
                CellaCorrente.Value = OggettoHardwareCorrente.MatricolaRilevata
                ' The comparison ignores case and surrounding spaces. Recorded "ab12 " and
                ' detected "AB12" count as equal and keep the normal background. A blank detected
                ' value never highlights. And evaluates both sides; this has no side effects here.
                If Trim(OggettoHardwareCorrente.MatricolaRilevata) <> "" And Trim(UCase(OggettoHardwareCorrente.Matricola)) <> Trim(UCase(OggettoHardwareCorrente.MatricolaRilevata)) Then
                    CellaCorrente.Style.BackColor = Color.Yellow
                Else
                    ' Explicit reset to the window colour, so a reused row whose codes now match
                    ' loses an earlier yellow.
                    CellaCorrente.Style.BackColor = System.Drawing.SystemColors.Window
                End If
            End If

            ' SERIAL NUMBER RILEVATO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.SerialNumberRilevato
                ' Same rule for the serial number: yellow only when the detected value is
                ' non-blank and differs from the recorded one after trimming and upper-casing.
                If Trim(OggettoHardwareCorrente.SerialNumberRilevato) <> "" And Trim(UCase(OggettoHardwareCorrente.SerialNumber)) <> Trim(UCase(OggettoHardwareCorrente.SerialNumberRilevato)) Then
                    CellaCorrente.Style.BackColor = Color.Yellow
                Else
                    CellaCorrente.Style.BackColor = System.Drawing.SystemColors.Window
                End If
            End If

            ' UUID
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID).NomeColonna)).Index, NumeroRiga)
                ' GUID_NULLO means no UUID, shown as an empty cell instead of the null Guid's
                ' text.
                If OggettoHardwareCorrente.UUID <> ModuloInizio.GUID_NULLO Then
                    CellaCorrente.Value = OggettoHardwareCorrente.UUID.ToString
                Else
                    CellaCorrente.Value = ""
                End If
                ' The highlight depends on the detected UUID, not on the value shown. The UUID
                ' column turns yellow whenever a non-null detected UUID differs from the recorded
                ' one, including when the recorded one is null.
                If OggettoHardwareCorrente.UUIDRilevato <> ModuloInizio.GUID_NULLO And OggettoHardwareCorrente.UUIDRilevato <> OggettoHardwareCorrente.UUID Then
                    CellaCorrente.Style.BackColor = Color.Yellow
                Else
                    ' Window background when nothing was detected or both UUIDs match.
                    CellaCorrente.Style.BackColor = System.Drawing.SystemColors.Window
                End If
            End If

            ' UUID RILEVATO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID_RILEVATO).SwMostraColonna = True Then
                ' Detected UUID column. Its highlight mirrors the UUID column, so both cells of a
                ' mismatching row turn yellow together.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.UUID_RILEVATO).NomeColonna)).Index, NumeroRiga)
                If OggettoHardwareCorrente.UUIDRilevato <> ModuloInizio.GUID_NULLO Then
                    ' The Guid value itself is put in the cell here, while the UUID column above
                    ' stores its string form.
                    CellaCorrente.Value = OggettoHardwareCorrente.UUIDRilevato
                    ' A recorded GUID_NULLO with a non-null detected UUID counts as different, so
                    ' the cell turns yellow.
                    If OggettoHardwareCorrente.UUID <> OggettoHardwareCorrente.UUIDRilevato Then
                        CellaCorrente.Style.BackColor = Color.Yellow
                    Else
                        CellaCorrente.Style.BackColor = System.Drawing.SystemColors.Window
                    End If

                Else
                    ' No detected UUID: empty text and normal background, whatever the recorded
                    ' UUID is.
                    CellaCorrente.Value = ""
                    CellaCorrente.Style.BackColor = System.Drawing.SystemColors.Window
                End If
            End If

            ' LOGIN OPERATORE CHE HA CREATO L'OGGETTO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna = True Then
                ' Login of the operator who created the object, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.LoginOperatoreCreazione
            End If

            ' DATA CREAZIONE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_CREAZIONE).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_CREAZIONE).NomeColonna)).Index, NumeroRiga)
                ' The creation date uses the minimum SQL date as its "not set" sentinel instead of
                ' DATA_DUMMY. When it equals that value the cell is not written.
                If OggettoHardwareCorrente.DataCreazione <> System.Data.SqlTypes.SqlDateTime.MinValue Then
                    CellaCorrente.Value = OggettoHardwareCorrente.DataCreazione
                End If
            End If

            ' PART NUMBER
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PART_NUMBER).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PART_NUMBER).NomeColonna)).Index, NumeroRiga)
                ' The part number is read from the model chain organisation, type, manufacturer,
                ' model. On success the cell shows the object's PartNumber as it stands after the
                ' call.
                If LeggiPartNumber(NomeServer, NomeDataBase, ConnectionTimeOut_internal, OggettoHardwareCorrente.PartNumber, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware, OggettoHardwareCorrente.SIDProduttoreHardware, OggettoHardwareCorrente.SIDModelloHardware) = True Then
                    CellaCorrente.Value = OggettoHardwareCorrente.PartNumber
                Else
                    ' A failed read blanks the cell instead of leaving an older part number on a
                    ' reused row.
                    CellaCorrente.Value = ""
                End If
            End If

            ' DESCRIZIONE PRODUTTORE RILEVATA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).SwMostraColonna = True Then
                ' The detected manufacturer and model texts are shown as stored, with no lookup
                ' against the catalogue.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.DescrizioneProduttoreRilevata
            End If

            ' DESCRIZIONE MODELLO RILEVATO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.DescrizioneModelloRilevata
            End If

            ' IMEI
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI).SwMostraColonna = True Then
                ' IMEI, PUK and MSISDN are plain copies of the object's fields.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.IMEI
            End If

            ' PUK
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PUK).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PUK).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.PUK
            End If

            ' MSISDN
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.MSISDN).SwMostraColonna = True Then
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.MSISDN).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.MSISDN
            End If

            ' DESCRIZIONE FLAG1 HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE).SwMostraColonna = True Then
                ' Flag 1 column. Flags 1, 2 and 3 each have their own lookup but share the same
                ' pair of icons.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Keyed by organisation and the flag-1 SID. Success and failure follow the same
                ' black and red convention as the other description columns.
                If LeggiDescrizioneFlag1Hardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFlag1Hardware) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' NOTE FLAG1 HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE).SwMostraColonna = True Then
                ' The note attached to flag 1 is written as stored, independent of whether the
                ' flag lookup succeeded.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NoteFlag1Hardware
            End If

            ' DESCRIZIONE FLAG2 HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE).SwMostraColonna = True Then
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Flag 2 lookup, keyed by organisation and the flag-2 SID, with the shared flag
                ' icons.
                If LeggiDescrizioneFlag2Hardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFlag2Hardware) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' NOTE FLAG2 HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE).SwMostraColonna = True Then
                ' The note for flag 2 is written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NoteFlag2Hardware
            End If

            ' DESCRIZIONE FLAG3 HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE).SwMostraColonna = True Then
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Flag 3 lookup, keyed by organisation and the flag-3 SID, with the shared flag
                ' icons.
                If LeggiDescrizioneFlag3Hardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFlag3Hardware) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' NOTE FLAG3 HARDWARE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE).SwMostraColonna = True Then
                ' The note for flag 3 is written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NoteFlag3Hardware
            End If

            ' EREDITA PROPRIETARIO DA POSTAZIONE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE).SwMostraColonna = True Then
                ' Inheritance flag for the owner, written as the object's value.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.EreditaProprietarioDaPostazione
            End If

            ' EREDITA CENTRI DI COSTO DAL PROPRIETARIO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO).SwMostraColonna = True Then
                ' Inheritance flag for the cost centres, written as the object's value.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.EreditaCentriCostoDaProprietario
            End If

            ' DESCRIZIONE POSTAZIONE PROPRIETARIO SPECIALE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO).SwMostraColonna = True Then
                ' Special owner workstation column. The load and unload workstations are not
                ' described here; they produce an empty text.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO).NomeColonna)).Index, NumeroRiga)
                ' Both load and unload SIDs are excluded, so only an ordinary workstation triggers
                ' a lookup. Unlike the location columns, SIDArea is not consulted.
                If OggettoHardwareCorrente.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_CARICO And OggettoHardwareCorrente.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
                    stringa = ""
                    ' Same workstation lookup as the location column, here keyed by
                    ' SIDPostazioneProprietario. The Guid variable is again used for the type
                    ' icon.
                    If LeggiDescrizionePostazione350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Guid, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDPostazioneProprietario) = True Then
                        If stringa.Trim <> "" Then
                            CellIconaTestoCorrente.Style.ForeColor = Color.Black
                            CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, Guid))
                        Else
                            ' A blank description keeps the current icon and colour; only the text
                            ' is affected.
                            CellIconaTestoCorrente.Testo = ""
                        End If
                    Else
                        CellIconaTestoCorrente.Style.ForeColor = Color.Red
                        CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                    CellIconaTestoCorrente.Testo = stringa
                    CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' For a load or unload owner workstation, only the text is cleared; icon and
                    ' colour keep what the cell had.
                    CellIconaTestoCorrente.Testo = ""
                End If
            End If

            ' NUMERO CORE
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CORE).SwMostraColonna = True Then
                ' Core count, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_CORE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NumeroCore
            End If

            ' NUMERO VCPU
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_VCPU).SwMostraColonna = True Then
                ' Virtual CPU count, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.NUMERO_VCPU).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.NumeroVCPU
            End If

            ' DESCRIZIONE FORNITORE DI SUPPORTO CHE HA LA COMPETENZA SULL'OGGETTO HARDWARE SELEZIONATA
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna = True Then
                ' Support supplier column, using the same lookup and icons as the purchase
                ' supplier but with SIDFornitoreSupporto.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' The key is organisation and support supplier. This is the same supplier SID that
                ' scopes the contract, priority and coverage lookups above.
                If LeggiDescrizioneFornitore(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFornitoreSupporto) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE TIPO GRUPPO SUPPORTO 1 LIVELLO CON COMPETENZA SULL'OGGETTO HARDWARE SELEZIONATO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO).SwMostraColonna = True Then
                ' First-level support group type, read on its own under the organisation.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Keyed by organisation and the first type SID, which is also the first part of
                ' the support group key above.
                If LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoGruppoSupporto1) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' DESCRIZIONE TIPO GRUPPO SUPPORTO 2 LIVELLO CON COMPETENZA SULL'OGGETTO HARDWARE SELEZIONATO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO).SwMostraColonna = True Then
                ' Second-level support group type, read on its own under the organisation.
                CellIconaTestoCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO).NomeColonna)).Index, NumeroRiga)
                stringa = ""
                ' Keyed by organisation and the second type SID, the second part of the support
                ' group key.
                If LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDataBase, ConnectionTimeOut_internal, stringa, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoGruppoSupporto2) = True Then
                    CellIconaTestoCorrente.Style.ForeColor = Color.Black
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                Else
                    CellIconaTestoCorrente.Style.ForeColor = Color.Red
                    CellIconaTestoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                End If
                CellIconaTestoCorrente.Testo = stringa
                CellIconaTestoCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' SERIAL NUMBER 2
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_2).SwMostraColonna = True Then
                ' Second serial number, written as stored, with no comparison against a detected
                ' value.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.SERIAL_NUMBER_2).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.SerialNumber2
            End If

            ' IMEI 2
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI_2).SwMostraColonna = True Then
                ' Second IMEI, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.IMEI_2).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.IMEI2
            End If

            ' PIN
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PIN).SwMostraColonna = True Then
                ' PIN, written as stored.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.PIN).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.PIN
            End If

            ' DATA SCADENZA ELEMENTO
            If Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO).SwMostraColonna = True Then
                ' Item expiry date. Unlike the dates above, it has no DATA_DUMMY guard and no
                ' colouring, so the stored value is always written.
                CellaCorrente = Me.GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(Me.TabellaHardware_internal(IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoHardwareCorrente.DataScadenzaElemento
            End If

            ' Aggiusto la larghezza delle colonne se è entrato in vista
            If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' Resizes every column to its content, so a long description written to a visible
                ' row widens its column straight away.
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub

#End Region

#End Region

End Class

' Appends one row to the hardware list grid, GrigliaDatiVB, from an OggettoHardware302 record,
' filling only the columns whose SwMostraColonna flag in TabellaHardwareInterno is set. Each
' visible cell is found by the upper-cased NomeColonna of its column entry and the row index
' returned by Rows.Add. It is then filled in one of two ways: directly from a field of the record,
' or with a description that FunzioniTabelle reads from the database using the record's chain of
' SIDs, paired with an icon from Icone_internal.ImageListDinamica. A failed lookup still fills the
' cell, but paints it red with the forbidden variant of the icon, and a detected value that
' differs from the recorded one turns the cell yellow. The row's Tag keeps the organisation and
' hardware SIDs, so other code can get from a grid row back to its record. Columns are
' auto-resized only while the new row sits inside the visible part of the grid.
Imports LanleRix.ModuloFunzioni
Imports LanleRix.ModuliBase
Imports LanleRix.Icone
Imports LanleRix.Forms
Imports LanleRix.Tabelle
Imports LanleRix.StoredProcedures.Gestori.Inventario
Imports LanleRix.Inventario.StrutturaDatiFissi

Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

#Region " Codice relativo all'aggiunta di una riga alla tabella "

    ''' <summary>
    ''' Each call adds exactly one row, or none if a close has been requested, and works only
    ''' through side effects on GrigliaDatiVB. Columns are filled one after another in a fixed order
    ''' and do not depend on each other. The only shared pieces are the Stringa buffer, the
    ''' container flag and Icone_internal's generated string. A hidden column is skipped entirely,
    ''' including its database lookup, so the cost of each row grows with the number of description
    ''' columns that are visible. The record is taken ByRef, and this method reads its fields
    ''' without reassigning the reference.
    ''' </summary>
    Public Sub AggiungiRigaTabellaHardware(ByRef OggettoHardwareCorrente As OggettoHardware302)

        ' Per ogni record letto, riempie le colonne della tabella

        ' Scrive i dati nella griglia

        Dim IndiceRiga As Integer

        ' Holds plain cells whose Value is written directly, such as dates, numbers, booleans and
        ' free text.
        Dim CellaTabella As DataGridViewCell
        ' Holds the cells of description columns that show an icon next to text. The value
        ' returned by GrigliaDatiVB.Item is a DataGridViewCell, so assigning it here is a
        ' narrowing conversion. Every column filled through this variable must therefore really
        ' contain DataGridViewImageAndTextCell cells, or the assignment throws
        ' InvalidCastException.
        Dim CellaImmagine As LanleRix.ImageControls.DataGridViewImageAndTextCell

        ' Output flag of LeggiDescrizionePostazione301. Both the Postazione column and the
        ' Postazione proprietario column use it, and each reads it only after its own lookup has
        ' returned True, to choose between the plain icon and the container icon.
        Dim SwPostazioneContenitore As Boolean = False

        ' A single buffer that receives the text of every description lookup in turn. Each block
        ' resets it to an empty string just before its call, so a lookup that fails without
        ' writing anything shows an empty cell instead of the previous column's text.
        Dim Stringa As String = ""

        ' Once the form has been asked to close, the call adds no row and touches no cell, so any
        ' records still arriving leave the grid unchanged.
        If SwRichiestaChiusuraForm = False Then

            ' Scrive i dati nella griglia

            ' --- INIZIO Lettura record e scrittura, riga per riga, nella griglia ---

            ' Crea una nuova riga (verrà riempita dopo)
            IndiceRiga = GrigliaDatiVB.Rows.Add()

            ' Associa il puntatore alla riga selezionata 
            GrigliaDatiVB.Rows(IndiceRiga).Tag = New LanleRix.StoredProcedures.PuntatoreOggettoHardware(OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDHardware)

            ' Descrizione Organizzazione
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna = True Then
                ' Every cell in the method is reached this way: the configured column name is
                ' upper-cased, looked up in Columns, and its Index is combined with IndiceRiga. A
                ' visible column entry whose upper-cased name matches no grid column cannot be
                ' filled, so names in TabellaHardwareInterno and grid column names must agree.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, IndiceRiga)
                ' The organisation column needs no lookup: its icon is fixed and its text comes
                ' straight from the record. For that reason it is never shown in red.
                CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                ' Because no colour or font is set here, this cell keeps the grid's default style.
                CellaImmagine.Testo = OggettoHardwareCorrente.DescrizioneOrganizzazione
            End If

            ' Descrizione Area
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna = True Then
                ' The six location columns (area, site, building, floor, room and postazione)
                ' share one layout. When SIDArea is a real area, the description is looked up.
                ' Otherwise, a load or unload marker is shown.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).NomeColonna)).Index, IndiceRiga)

                ' An area equal to GUID_SISTEMA means the hardware has no physical location. The
                ' branch below then shows the same load or unload marker that every other location
                ' column shows for this record.
                If OggettoHardwareCorrente.SIDArea <> GUID_SISTEMA Then
                    ' Carica l'istanza indicata
                    Stringa = ""
                    ' Finds the area text using the organisation and area SIDs. A True result
                    ' means the description was found and written into Stringa; False leads to the
                    ' red, forbidden display.
                    If FunzioniTabelle.LeggiDescrizioneArea(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                            OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea) = True Then
                        ' Colour and icon are set explicitly in both outcomes, so each cell's look
                        ' depends only on its own lookup result.
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                    Else
                        ' On failure the cell keeps its place in the row but turns red with the
                        ' forbidden area icon. The text is still taken from Stringa, which stays
                        ' empty unless the lookup wrote into it.
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                    End If
                    ' The text is written after the if/else so that it is applied in both the
                    ' success and the failure case.
                    CellaImmagine.Testo = Stringa
                    ' FontStyle.Regular is 0, so OR-ing it leaves the grid's own style unchanged.
                    ' For example, if the grid font is Italic (2), then 2 Or 0 = 2 and the cell
                    ' stays italic, while the Bold branches give 2 Or 1 = 3, bold italic. A new
                    ' Font object is built for each cell that sets one.
                    CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Only an exact match with GUID_POSTAZIONE_CARICO counts as load. Any other
                    ' SIDPostazione under the system area, known or not, is shown as unload.
                    If OggettoHardwareCorrente.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ' Carico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ' The text comes from the application resources, so the label follows the
                        ' resource culture and not database data.
                        CellaImmagine.Testo = My.Resources.Carico

                        ' Bold green for load and, in the else branch, bold red for unload. This
                        ' makes non-located hardware stand out from the regular-weight looked-up
                        ' descriptions.
                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        ' Scarico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' Red here marks the unload state and not a lookup failure; the
                        ' forbidden-icon cases use red together with the VIETATO icons instead.
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' Sito
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna = True Then
                ' The site follows the same pattern as the area. Its lookup needs the whole parent
                ' chain: organisation, area and site.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).NomeColonna)).Index, IndiceRiga)

                ' The test is still on SIDArea and not on SIDSito, so a system area forces the
                ' load or unload marker into this column even when a site SID is present.
                If OggettoHardwareCorrente.SIDArea <> GUID_SISTEMA Then
                    ' Carica l'istanza indicata
                    Stringa = ""
                    ' Three SIDs identify a site. A site whose area or organisation does not match
                    ' the record makes the lookup fail and the cell turn red.
                    If FunzioniTabelle.LeggiDescrizioneSito(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                            OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' The forbidden site icon signals that the site could not be resolved for
                        ' this record.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                    End If
                    CellaImmagine.Testo = Stringa
                    CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoHardwareCorrente.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ' Carico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ' Same load or unload display as in the area column, so that all location
                        ' columns of one row agree.
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        ' Scarico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' Building
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna = True Then
                ' The building column follows the same pattern, with the chain extended to four
                ' SIDs.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).NomeColonna)).Index, IndiceRiga)

                ' Again SIDArea alone decides whether any description lookup is made for this
                ' location level.
                If OggettoHardwareCorrente.SIDArea <> GUID_SISTEMA Then
                    ' Carica l'istanza indicata
                    Stringa = ""
                    ' The lookup uses organisation, area, site and building. A mismatch at any
                    ' level returns False.
                    If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito, OggettoHardwareCorrente.SIDBuilding) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' The building's forbidden icon is paired with red text and the possibly
                        ' empty Stringa.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    End If
                    CellaImmagine.Testo = Stringa
                    CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoHardwareCorrente.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ' Carico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ' The load label is repeated for the building level in the same bold green
                        ' style.
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        ' Scarico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' Piano
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna = True Then
                ' The floor column uses a five-SID chain: organisation, area, site, building and
                ' floor.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).NomeColonna)).Index, IndiceRiga)

                If OggettoHardwareCorrente.SIDArea <> GUID_SISTEMA Then
                    ' Carica l'istanza indicata
                    Stringa = ""
                    ' The floor description is resolved only inside the full location hierarchy of
                    ' the record.
                    If FunzioniTabelle.LeggiDescrizionePiano(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                             OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito,
                                                             OggettoHardwareCorrente.SIDBuilding, OggettoHardwareCorrente.SIDPiano) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' The forbidden floor icon is used when the hierarchy lookup fails.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    End If
                    CellaImmagine.Testo = Stringa
                    CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoHardwareCorrente.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ' Carico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ' The load or unload marker appears again at floor level.
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        ' Scarico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' Room
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna = True Then
                ' The room column uses the longest chain, six SIDs, ending with SIDRoom.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).NomeColonna)).Index, IndiceRiga)

                If OggettoHardwareCorrente.SIDArea <> GUID_SISTEMA Then
                    ' Carica l'istanza indicata
                    Stringa = ""
                    ' Every parent SID down to the floor is passed along with the room SID. All of
                    ' them must line up for the lookup to succeed.
                    If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                            OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDArea, OggettoHardwareCorrente.SIDSito,
                                                            OggettoHardwareCorrente.SIDBuilding, OggettoHardwareCorrente.SIDPiano, OggettoHardwareCorrente.SIDRoom) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' The forbidden room icon is used on failure.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    End If
                    CellaImmagine.Testo = Stringa
                    CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoHardwareCorrente.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ' Carico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ' The load or unload marker appears at room level too, keeping the row
                        ' consistent.
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        ' Scarico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' Postazione
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True Then
                ' Unlike the other location levels, the workstation is looked up by organisation
                ' and SIDPostazione only, without the area-to-room chain.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, IndiceRiga)

                ' The workstation column obeys the same system-area rule as the levels above it.
                If OggettoHardwareCorrente.SIDArea <> GUID_SISTEMA Then
                    ' Carica l'istanza indicata
                    Stringa = ""
                    ' Besides the text, the 301 variant reports through SwPostazioneContenitore
                    ' whether the workstation is a container.
                    If FunzioniTabelle.LeggiDescrizionePostazione301(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SwPostazioneContenitore, Stringa,
                                                                     OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDPostazione) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black

                        ' A False flag gives the ordinary workstation icon, and True gives the
                        ' container icon. Both keep black text.
                        If SwPostazioneContenitore = False Then
                            CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                        End If
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' On failure the container flag is ignored and the forbidden workstation
                        ' icon is shown.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                    CellaImmagine.Testo = Stringa
                    CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Under the system area the workstation SID itself decides the label. This is
                    ' the same test the other location columns use.
                    If OggettoHardwareCorrente.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ' Carico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImmagine.Testo = My.Resources.Carico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Green
                    Else
                        ' Scarico
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImmagine.Testo = My.Resources.Scarico

                        CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' Stringa estesa dell'hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).SwMostraColonna = True Then

                ' Builds the extended hardware text into Icone_internal.StringaHardwareCorrente,
                ' which is read a few lines below. This call must come before that read, otherwise
                ' the cell would show whatever string was generated for an earlier record.
                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDHardware)

                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).NomeColonna)).Index, IndiceRiga)
                ' The icon index comes from the hardware type through
                ' CodiceIconaDinamicaPerSIDTipoHardware. There is no failure branch here, so this
                ' cell never turns red and its colour and font are left at the grid defaults.
                CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase,
                                                                                                                           OggettoHardwareCorrente.SIDOrganizzazione,
                                                                                                                           OggettoHardwareCorrente.SIDTipoHardware))
                ' Reads the shared string produced by the generator call above.
                CellaImmagine.Testo = Icone_internal.StringaHardwareCorrente

            End If

            ' Descrizione tipo hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The type description is looked up by organisation and type SID. On success the
                ' icon matches the one chosen for the extended description column.
                If FunzioniTabelle.LeggiDescrizioneTipoHardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                           OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase,
                                                                                                                              OggettoHardwareCorrente.SIDOrganizzazione,
                                                                                                                              OggettoHardwareCorrente.SIDTipoHardware))
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    ' IMMAGINE_ICONA_IGNOTO_VIETATO is the failure icon shared by the type,
                    ' manufacturer and model columns.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Descrizione produttore hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The manufacturer is keyed within its hardware type, so the lookup passes the
                ' type SID as well. The icon still comes from the type, not from the manufacturer.
                If FunzioniTabelle.LeggiDescrizioneProduttoreHardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                      OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware, OggettoHardwareCorrente.SIDProduttoreHardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase,
                                                                                                                               OggettoHardwareCorrente.SIDOrganizzazione,
                                                                                                                               OggettoHardwareCorrente.SIDTipoHardware))
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Descrizione modello hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The model is keyed by type, manufacturer and model together. A model that does
                ' not belong to the record's manufacturer fails the lookup.
                If FunzioniTabelle.LeggiDescrizioneModelloHardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                   OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware, OggettoHardwareCorrente.SIDProduttoreHardware,
                                                                   OggettoHardwareCorrente.SIDModelloHardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase,
                                                                                                                               OggettoHardwareCorrente.SIDOrganizzazione,
                                                                                                                               OggettoHardwareCorrente.SIDTipoHardware))
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Descrizione centro di costo
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The cost centre is looked up by organisation and SIDCentroCosto, and has its own
                ' icon pair for found and not found.
                If FunzioniTabelle.LeggiDescrizioneCentroCosto(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                               OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDCentroCosto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Descrizione centro subcosto
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The sub cost centre needs its parent cost centre SID as well, so both must
                ' belong together for the text to be found.
                If FunzioniTabelle.LeggiDescrizioneCentroSubCosto(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                  OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDCentroCosto, OggettoHardwareCorrente.SIDCentroSubCosto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Descrizione centro sub-subcosto
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The sub-sub cost centre needs the full three-level chain of cost SIDs.
                If FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                     OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDCentroCosto,
                                                                     OggettoHardwareCorrente.SIDCentroSubCosto, OggettoHardwareCorrente.SIDCentroSubSubCosto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Descrizione contratto
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The contract description comes from the 250 variant of the lookup, keyed by
                ' organisation and contract.
                If FunzioniTabelle.LeggiDescrizioneContratto250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                             OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDContratto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Priorità
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The priority is keyed within the record's contract. The same priority SID under
                ' a different contract gives a different result, or a failure.
                If FunzioniTabelle.LeggiDescrizionePriorità250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                            OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDContratto, OggettoHardwareCorrente.SIDPriorità) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Copertura
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' Coverage is also keyed by contract, exactly like priority.
                If FunzioniTabelle.LeggiDescrizioneCopertura250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                             OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDContratto, OggettoHardwareCorrente.SIDCopertura) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Fornitore
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The purchase supplier is looked up by organisation and SIDFornitore.
                If FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                          OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFornitore) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Gruppo supporto
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The support group is looked up by organisation and SIDGruppoSupporto through the
                ' 250 variant.
                If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                               OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDGruppoSupporto) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Numero di bolla
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA).SwMostraColonna = True Then
                ' From here on, most columns are plain cells whose value is copied from the
                ' record, with no lookup and no icon.
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.NumeroBolla
            End If

            ' Data di bolla
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA).SwMostraColonna = True Then
                ' DATA_DUMMY marks a date that was never set. Because the cell is fetched inside
                ' this test, an unset date leaves the cell empty instead of showing the marker
                ' date.
                If OggettoHardwareCorrente.DataBolla <> DATA_DUMMY Then
                    CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA).NomeColonna)).Index, IndiceRiga)
                    CellaTabella.Value = OggettoHardwareCorrente.DataBolla
                End If
            End If

            ' Data decorrenza della garanzia
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).SwMostraColonna = True Then
                ' Same unset-date rule for the warranty start date.
                If OggettoHardwareCorrente.DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).NomeColonna)).Index, IndiceRiga)
                    CellaTabella.Value = OggettoHardwareCorrente.DataDecorrenzaGaranzia
                End If
            End If

            ' Durata garanzia in mesi
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).NomeColonna)).Index, IndiceRiga)
                ' The duration in months is shown as stored. This method does not use it to work
                ' out the expiry shown in the next column.
                CellaTabella.Value = OggettoHardwareCorrente.DurataGaranziaMesi
            End If

            ' Data scadenza della garanzia
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).SwMostraColonna = True Then
                ' The guard checks the warranty start date, not the expiry date. The expiry is
                ' therefore shown only when a start is recorded; with an unset start the cell
                ' stays empty whatever DataScadenzaGaranzia holds.
                If OggettoHardwareCorrente.DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).NomeColonna)).Index, IndiceRiga)
                    CellaTabella.Value = OggettoHardwareCorrente.DataScadenzaGaranzia
                    ' Date.Today has no time part, so expiry counts only from the following day.
                    ' Worked through: if today is the 10th, an expiry on the 9th is earlier and
                    ' turns bold red, while an expiry on the 10th is not earlier and stays black
                    ' regular.
                    If OggettoHardwareCorrente.DataScadenzaGaranzia < Date.Today Then
                        CellaTabella.Style.ForeColor = Color.Red
                        CellaTabella.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    Else
                        CellaTabella.Style.ForeColor = Color.Black
                        CellaTabella.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If
            End If

            ' Descrizione dell'hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).NomeColonna)).Index, IndiceRiga)
                ' The free-text hardware description is copied without normalisation; only the
                ' Note column below goes through NormalizzaCampoFreeText.
                CellaTabella.Value = OggettoHardwareCorrente.DescrizioneHardware
            End If

            ' Data ultimo aggiornamento automatico
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
                ' The last automatic update date is also hidden when it equals DATA_DUMMY.
                If OggettoHardwareCorrente.DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, IndiceRiga)
                    CellaTabella.Value = OggettoHardwareCorrente.DataUltimoAggiornamentoAutomatico
                End If
            End If

            ' Attiva Aggiornamento Automatico
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, IndiceRiga)
                ' The boolean flags are written as stored, so the column's cell type decides
                ' whether they appear as a checkbox or as text.
                CellaTabella.Value = OggettoHardwareCorrente.AttivaAggiornamentoAutomatico
            End If

            ' Attiva Assistenza Hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).NomeColonna)).Index, IndiceRiga)
                ' Same as above for the hardware assistance flag.
                CellaTabella.Value = OggettoHardwareCorrente.AttivaAssistenzaHardware
            End If

            ' Nome NetBIOS
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS).NomeColonna)).Index, IndiceRiga)
                ' The identity fields from here to the operating system block are plain copies of
                ' the record's strings.
                CellaTabella.Value = OggettoHardwareCorrente.NomeNetBIOS
            End If

            ' Data ultima login
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).SwMostraColonna = True Then
                ' A last login date equal to DATA_DUMMY leaves the cell blank.
                If OggettoHardwareCorrente.DataUltimaLogin <> DATA_DUMMY Then
                    CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).NomeColonna)).Index, IndiceRiga)
                    CellaTabella.Value = OggettoHardwareCorrente.DataUltimaLogin
                End If
            End If

            ' Login utente
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.LoginUtente
            End If

            ' Nome utente
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.NomeUtente
            End If

            ' Dominio / Workgroup
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.DominioWorkgroup
            End If

            ' Sistema operativo
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).NomeColonna)).Index, IndiceRiga)
                ' The operating system name, version, service pack and language are four
                ' independent columns, each with its own visibility flag.
                CellaTabella.Value = OggettoHardwareCorrente.NomeSistemaOperativo
            End If

            ' Versione sistema operativo
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.VersioneSistemaOperativo
            End If

            ' Service Pack sistema operativo
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.ServicePackSistemaOperativo
            End If

            ' Lingua sistema operativo
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.LinguaSistemaOperativo
            End If

            ' RAM
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM).NomeColonna)).Index, IndiceRiga)
                ' The hardware figures (RAM, CPU type, count and speed) are copied as the record
                ' holds them, with no unit conversion here.
                CellaTabella.Value = OggettoHardwareCorrente.RAM
            End If

            ' Tipo CPU
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.TipoCPU
            End If

            ' Numero CPU
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.NumeroCPU
            End If

            ' Velocita della CPU
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.VelocitàCPU
            End If

            ' Indirizzo MAC
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).NomeColonna)).Index, IndiceRiga)
                ' The MAC address column sits under a DEPRECATO index but is still filled from the
                ' record whenever it is visible.
                CellaTabella.Value = OggettoHardwareCorrente.IndirizzoMAC
            End If

            ' Indirizzo IPv4
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).NomeColonna)).Index, IndiceRiga)
                ' Same for the IPv4 address.
                CellaTabella.Value = OggettoHardwareCorrente.IndirizzoIPv4
            End If

            ' Matricola
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA).NomeColonna)).Index, IndiceRiga)
                ' The recorded serial (Matricola) is compared below with the detected one in the
                ' MATRICOLA_RILEVATA column.
                CellaTabella.Value = OggettoHardwareCorrente.Matricola
            End If

            ' Serial number
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.SerialNumber
            End If

            ' Versione BIOS
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.VersioneBIOS
            End If

            ' Data BIOS
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS).SwMostraColonna = True Then
                ' The BIOS date follows the DATA_DUMMY rule.
                If OggettoHardwareCorrente.DataBIOS <> DATA_DUMMY Then
                    CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS).NomeColonna)).Index, IndiceRiga)
                    CellaTabella.Value = OggettoHardwareCorrente.DataBIOS
                End If
            End If

            ' Password BIOS
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.PasswordBIOS
            End If

            ' Login operatore modifica
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.LoginOperatoreModifica
            End If

            ' Data Modifica
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA).SwMostraColonna = True Then
                ' The modification date is blank when it equals DATA_DUMMY.
                If OggettoHardwareCorrente.DataModifica <> DATA_DUMMY Then
                    CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA).NomeColonna)).Index, IndiceRiga)
                    CellaTabella.Value = OggettoHardwareCorrente.DataModifica
                End If
            End If

            ' Note
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE).NomeColonna)).Index, IndiceRiga)
                ' Only the notes go through NormalizzaCampoFreeText before display; the result of
                ' that function is what the cell shows.
                CellaTabella.Value = NormalizzaCampoFreeText(OggettoHardwareCorrente.Note)
            End If

            ' Indirizzo IPv6
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6).NomeColonna)).Index, IndiceRiga)
                ' The IPv6 address also has a DEPRECATO index and is copied when visible.
                CellaTabella.Value = OggettoHardwareCorrente.IndirizzoIPv6
            End If

            ' Matricola Rilevata
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).NomeColonna)).Index, IndiceRiga)
                ' The detected serial is shown as is. The colouring test below compares it with
                ' the recorded serial.
                CellaTabella.Value = OggettoHardwareCorrente.MatricolaRilevata

                ' Si può segnalare con colori diverse due matricole diverse
                If (Trim(OggettoHardwareCorrente.MatricolaRilevata) <> "") And
                   (Trim(UCase(OggettoHardwareCorrente.Matricola)) <> Trim(UCase(OggettoHardwareCorrente.MatricolaRilevata))) Then
                    ' Yellow needs a detected value that is not blank and differs from the
                    ' recorded one, ignoring case and surrounding spaces. For example, recorded
                    ' "ab12 " against detected "AB12" compare equal and get the window colour,
                    ' while "AB12" against "AB13" turns yellow. A blank detected value never turns
                    ' yellow.
                    CellaTabella.Style.BackColor = Color.Yellow
                Else
                    ' The normal window colour is set explicitly, so both outcomes define the
                    ' cell's background.
                    CellaTabella.Style.BackColor = SystemColors.Window
                End If
            End If

            ' Serial Number Rilevato
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).NomeColonna)).Index, IndiceRiga)
                ' The serial number pair follows the same mismatch rule as the Matricola pair.
                CellaTabella.Value = OggettoHardwareCorrente.SerialNumberRilevato

                ' Si può segnalare con colori diverse due serial number diversi
                If (Trim(OggettoHardwareCorrente.SerialNumberRilevato) <> "") And
                   (Trim(UCase(OggettoHardwareCorrente.SerialNumber)) <> Trim(UCase(OggettoHardwareCorrente.SerialNumberRilevato))) Then
                    ' For example, a recorded "X1" against a detected " x1" do not differ after
                    ' Trim and UCase, so this branch is skipped.
                    CellaTabella.Style.BackColor = Color.Yellow
                Else
                    CellaTabella.Style.BackColor = SystemColors.Window
                End If
            End If

            ' UUID
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID).NomeColonna)).Index, IndiceRiga)
                ' The null-GUID marker is shown as an empty cell instead of its text form. Any
                ' other UUID is written as a string.
                If OggettoHardwareCorrente.UUID <> GUID_NULLO Then
                    CellaTabella.Value = OggettoHardwareCorrente.UUID.ToString
                Else
                    CellaTabella.Value = ""
                End If

                ' Si può segnalare con colori diverse due UUID diverse
                ' Un UUID nuovo viene sempre rilevato, non importa se inserito automaticamente o manualmente e quindi la colonna diventa gialla indicando il cambiamento
                If (OggettoHardwareCorrente.UUIDRilevato <> GUID_NULLO) And (OggettoHardwareCorrente.UUIDRilevato <> OggettoHardwareCorrente.UUID) Then
                    ' The recorded UUID cell turns yellow only when a detected UUID exists and
                    ' differs from it. A recorded UUID with no detected one stays at the window
                    ' colour, while a null recorded UUID with a detected one turns yellow.
                    CellaTabella.Style.BackColor = Color.Yellow
                Else
                    CellaTabella.Style.BackColor = SystemColors.Window
                End If
            End If

            ' UUID Rilevato
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID_RILEVATO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID_RILEVATO).NomeColonna)).Index, IndiceRiga)
                If OggettoHardwareCorrente.UUIDRilevato <> GUID_NULLO Then
                    ' Unlike the UUID column, this column stores the Guid value itself, so the
                    ' grid formats it.
                    CellaTabella.Value = OggettoHardwareCorrente.UUIDRilevato

                    ' Si può segnalare con colori diverse due UUID diverse
                    If OggettoHardwareCorrente.UUID <> OggettoHardwareCorrente.UUIDRilevato Then
                        ' The comparison here does not check the recorded UUID for the null
                        ' marker. A detected UUID with no recorded one therefore also counts as a
                        ' difference and turns yellow.
                        CellaTabella.Style.BackColor = Color.Yellow
                    Else
                        CellaTabella.Style.BackColor = SystemColors.Window
                    End If
                Else
                    ' With no detected UUID the text is cleared and the background is left
                    ' untouched.
                    CellaTabella.Value = ""
                End If
            End If

            ' Login operatore creazione
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).NomeColonna)).Index, IndiceRiga)
                ' The creation operator's login is copied as stored.
                CellaTabella.Value = OggettoHardwareCorrente.LoginOperatoreCreazione
            End If

            ' Data creazione
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_CREAZIONE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_CREAZIONE).NomeColonna)).Index, IndiceRiga)
                ' Creation dates use the SQL minimum date as their unset marker instead of
                ' DATA_DUMMY. The cell is fetched before the test, so an unset date simply leaves
                ' it empty.
                If OggettoHardwareCorrente.DataCreazione <> System.Data.SqlTypes.SqlDateTime.MinValue Then
                    CellaTabella.Value = OggettoHardwareCorrente.DataCreazione
                End If
            End If

            ' Part Number
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.PART_NUMBER).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.PART_NUMBER).NomeColonna)).Index, IndiceRiga)
                ' The part number is resolved from the model chain of type, manufacturer and
                ' model. The record's PartNumber is passed as the output argument, and the cell is
                ' filled only when the lookup returns True, otherwise it is cleared.
                If FunzioniTabelle.LeggiPartNumber(NomeServer, NomeDataBase, ConnectionTimeOut_internal, OggettoHardwareCorrente.PartNumber,
                                                   OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDTipoHardware, OggettoHardwareCorrente.SIDProduttoreHardware, OggettoHardwareCorrente.SIDModelloHardware) = True Then
                    CellaTabella.Value = OggettoHardwareCorrente.PartNumber
                Else
                    CellaTabella.Value = ""
                End If
            End If

            ' Produttore Hardware (rilevata)
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).NomeColonna)).Index, IndiceRiga)
                ' The detected manufacturer and model descriptions are plain text with no mismatch
                ' colouring, unlike the serial and UUID pairs.
                CellaTabella.Value = OggettoHardwareCorrente.DescrizioneProduttoreRilevata
            End If

            ' Modello Hardware (rilevata)
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.DescrizioneModelloRilevata
            End If

            ' IMEI
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.IMEI).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.IMEI).NomeColonna)).Index, IndiceRiga)
                ' The mobile identifiers (IMEI, PUK and MSISDN) are copied as stored.
                CellaTabella.Value = OggettoHardwareCorrente.IMEI
            End If

            ' PUK
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.PUK).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.PUK).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.PUK
            End If

            ' MSISDN
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.MSISDN).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.MSISDN).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.MSISDN
            End If

            ' Descrizione Flag 1 dell'Hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE).SwMostraColonna = True Then
                ' Each of the three hardware flag columns uses the same icon pair, so only the
                ' looked-up text tells them apart.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The first flag is looked up by organisation and SIDFlag1Hardware.
                If FunzioniTabelle.LeggiDescrizioneFlag1Hardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFlag1Hardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Note Flag 1 Hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE).NomeColonna)).Index, IndiceRiga)
                ' This compares the note with whatever the just-added cell holds. Under VB's
                ' late-bound comparison, an empty cell counts as equal to an empty string. So an
                ' empty note leaves the cell as "", while a non-empty note differs and is written.
                If CellaTabella.Value <> OggettoHardwareCorrente.NoteFlag1Hardware Then
                    CellaTabella.Value = OggettoHardwareCorrente.NoteFlag1Hardware
                Else
                    CellaTabella.Value = ""
                End If
            End If

            ' Descrizione Flag 2 dell'Hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The second flag is looked up the same way, using SIDFlag2Hardware.
                If FunzioniTabelle.LeggiDescrizioneFlag2Hardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFlag2Hardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Note Flag 2 Hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE).NomeColonna)).Index, IndiceRiga)
                ' Same comparison and write rule as for the first flag's note.
                If CellaTabella.Value <> OggettoHardwareCorrente.NoteFlag2Hardware Then
                    CellaTabella.Value = OggettoHardwareCorrente.NoteFlag2Hardware
                Else
                    CellaTabella.Value = ""
                End If
            End If

            ' Descrizione Flag 3 dell'Hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE).SwMostraColonna = True Then
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' The third flag is looked up the same way, using SIDFlag3Hardware.
                If FunzioniTabelle.LeggiDescrizioneFlag3Hardware(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Stringa,
                                                                OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDFlag3Hardware) = True Then
                    CellaImmagine.Style.ForeColor = Color.Black
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                Else
                    CellaImmagine.Style.ForeColor = Color.Red
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
                CellaImmagine.Testo = Stringa
                CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Note Flag 3 Hardware
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE).NomeColonna)).Index, IndiceRiga)
                ' Same comparison and write rule as for the third flag's note.
                If CellaTabella.Value <> OggettoHardwareCorrente.NoteFlag3Hardware Then
                    CellaTabella.Value = OggettoHardwareCorrente.NoteFlag3Hardware
                Else
                    CellaTabella.Value = ""
                End If
            End If

            ' Eredita Proprietario da Postazione
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE).NomeColonna)).Index, IndiceRiga)
                ' The two inheritance flags are shown as stored booleans.
                CellaTabella.Value = OggettoHardwareCorrente.EreditaProprietarioDaPostazione
            End If

            ' Eredita Centri Costo da Proprietario
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.EreditaCentriCostoDaProprietario
            End If

            ' Postazione Proprietario
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO).SwMostraColonna = True Then
                ' The owner's workstation has its own exclusion rule. It checks
                ' GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO_250 on
                ' SIDPostazioneProprietario itself, not the system-area test used by the location
                ' columns.
                CellaImmagine = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO).NomeColonna)).Index, IndiceRiga)

                ' Mostra nessuna immagine e stringa se la postazione proprietario è CARICO o SCARICO (poiché può essere una spedizione in fase di approvazione)
                If OggettoHardwareCorrente.SIDPostazioneProprietario <> GUID_POSTAZIONE_CARICO And OggettoHardwareCorrente.SIDPostazioneProprietario <> GUID_POSTAZIONE_SCARICO_250 Then

                    ' Carica l'istanza indicata
                    Stringa = ""
                    ' The same 301 lookup as the Postazione column, now with the owner's
                    ' workstation SID. It reuses SwPostazioneContenitore, which is read only when
                    ' this call returns True.
                    If FunzioniTabelle.LeggiDescrizionePostazione301(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SwPostazioneContenitore, Stringa,
                                                              OggettoHardwareCorrente.SIDOrganizzazione, OggettoHardwareCorrente.SIDPostazioneProprietario) = True Then
                        CellaImmagine.Style.ForeColor = Color.Black

                        If SwPostazioneContenitore = False Then
                            CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                        End If
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        ' A failure uses the red forbidden workstation icon, as in the location
                        ' column.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                    CellaImmagine.Testo = Stringa
                    CellaImmagine.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else

                    ' For load or unload owners the cell gets the "no image" icon and empty text,
                    ' with no colour or font change.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_NESSUNA_IMMAGINE)
                    CellaImmagine.Testo = ""

                End If

            End If

            ' Numero core
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CORE).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CORE).NomeColonna)).Index, IndiceRiga)
                ' The core and virtual CPU counts are copied as numbers.
                CellaTabella.Value = OggettoHardwareCorrente.NumeroCore
            End If

            ' Numero VCPU
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_VCPU).SwMostraColonna = True Then
                CellaTabella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase$(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_VCPU).NomeColonna)).Index, IndiceRiga)
                CellaTabella.Value = OggettoHardwareCorrente.NumeroVCPU
            End If

            ' Columns are resized only while the new row falls within the first displayed row plus
            ' the count of fully displayed rows. For example, scrolled to row 100 with 25 rows
            ' shown, rows up to index 125 trigger a resize and later rows do not, so long loads
            ' avoid resizing on every append.
            If IndiceRiga <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                ' Without arguments this sizes every column to its content, which is why it is
                ' limited to rows near the visible area.
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End If

    End Sub

#End Region

End Class

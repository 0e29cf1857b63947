' Fills one row of the postazioni grid GrigliaDatiVB from an OggettoPostazione350, either
' appending a new row or rewriting an existing row chosen by its index. For every column whose
' entry in TabellaPostazioni_internal has SwMostraColonna set, the cell is found by column name
' and receives either a plain field value or, for lookup columns, a description read through a
' Leggi call against NomeServer_internal and NomeDataBase_internal together with an icon from
' Icone_internal.ImageListDinamica. A successful lookup gives black text and the normal icon, and
' a failed one gives red text and the matching VIETATO or VIETATA icon. Nothing is written while
' SwRichiestaChiusuraForm_internal is set, and the routine ends by resizing all columns when the
' touched row lies in or just below the visible part of the grid.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.Statistiche
Imports LanleRix.ModuliStampa
Imports LanleRix.Risorse


Partial Public Class FormElencoPostazioniEreditato350
    Inherits FormElencoPostazioniEreditatoGenerico


#Region " Codice "

    ''' <summary>
    ''' Metodo che aggiunge una riga alla griglia
    ''' </summary>
    Private Sub AggiungiOModificaRigaTabellaPostazioni(ByVal NumeroRiga As Integer, ByRef OggettoPostazioneCorrente As OggettoPostazione350)

        ' StringaDescrizione is shared by all the lookup columns and is set back to an empty
        ' string before each lookup. A column whose lookup leaves it untouched therefore shows
        ' empty text rather than the description left over from the previous column.
        Dim StringaDescrizione As String = ""
        Dim StringaPosizionamento As String = ""
        ' CellaCorrente serves the plain columns, whose Value is copied straight from one field of
        ' the postazione, with no lookup and no styling.
        Dim CellaCorrente As DataGridViewCell
        ' CellaImmagineECorrente serves the columns drawn as an icon beside text. The grid cell is
        ' assigned to it without a type check and then has Immagine and Testo set, so every such
        ' column must be made of DataGridViewImageAndTextCell cells.
        Dim CellaImmagineECorrente As DataGridViewImageAndTextCell

        'Se si sta provando a chiudere la form non inserisce nessuna riga nella tabella per evitare problemi di accesso a risorse di rete ormai scollegate
        If Not SwRichiestaChiusuraForm_internal Then

            ' NumeroRiga = -1 asks for a new row. Any other value is taken as the index of an
            ' existing row to rewrite in place, and it must lie within GrigliaDatiVB.Rows, because
            ' the grid's column and row indexer rejects a row index outside that range.
            If NumeroRiga = -1 Then
                ' Rows.Add with no arguments appends one empty row and returns its index. That
                ' index replaces the -1, so every cell lookup below addresses the new row.
                NumeroRiga = GrigliaDatiVB.Rows.Add
                ' Only a newly added row gets a Tag, built from the organizzazione and postazione
                ' SIDs. When an existing index is passed, the row keeps the Tag it already
                ' carries, so it goes on pointing to whatever postazione it was created for.
                GrigliaDatiVB.Rows(NumeroRiga).Tag = New PuntatoreOggettoPostazione(OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDPostazione)
            End If

            'Ricava i dati da visualizzare nelle colonne
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                ' Every column in this method is located the same way: by the upper-cased
                ' NomeColonna from TabellaPostazioni_internal. Columns(name) yields Nothing when
                ' no grid column has that name, and reading .Index then throws, so each visible
                ' column needs a matching grid column. The organizzazione cell needs no database
                ' lookup. Its icon is the fixed IMMAGINE_ORGANIZZAZIONE, and its text comes
                ' straight from DescrizioneOrganizzazione, so it is never shown in red.
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                CellaImmagineECorrente.Testo = OggettoPostazioneCorrente.DescrizioneOrganizzazione
            End If
            ' The position read runs at most once per call, and only when at least one of the six
            ' location columns is visible. A grid showing none of them makes no call for it. It
            ' runs before the per-level blocks, which read the same SIDArea, SIDSito, SIDBuilding,
            ' SIDPiano and SIDRoom fields that are handed to LeggiPosizionePostazione here.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Or TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Or TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Or
            TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Or TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Or TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then
                ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDPostazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano, OggettoPostazioneCorrente.SIDRoom, StringaPosizionamento)
            End If
            ' For each location level, the choice between a database description and a fixed entry
            ' or exit label depends only on SIDArea. When SIDArea differs from GUID_SISTEMA, the
            ' level's own description is looked up. When it equals GUID_SISTEMA, no lookup is made
            ' and the cell shows the Ingresso or Uscita label instead.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga)
                If OggettoPostazioneCorrente.SIDArea <> GUID_SISTEMA Then
                    ' The text placed in the cell is whatever StringaDescrizione holds after this
                    ' call, keyed by organizzazione and area. For example, a found area shows its
                    ' name in black with IMMAGINE_AREA. If the call returns False, the cell turns
                    ' red with IMMAGINE_AREA_VIETATA and shows any text the call left, or an empty
                    ' string.
                    If LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea) Then
                        ' Colour, icon and then font are set on both branches, because a rewritten
                        ' row may still carry the red colour, the entry or exit icon, or the bold
                        ' font from the state the postazione had when the row was last filled.
                        CellaImmagineECorrente.Style.ForeColor = Color.Black
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                    Else
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                    End If
                    CellaImmagineECorrente.Testo = StringaDescrizione
                    ' Or with FontStyle.Regular, whose value is 0, leaves the grid font's style
                    ' unchanged. With a grid font style of Italic (2) the result stays Italic (2),
                    ' whereas the entry and exit branches use Or FontStyle.Bold (1) and get Bold
                    ' plus Italic (3). A new Font object is built for every styled cell on every
                    ' call.
                    CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Inside GUID_SISTEMA, the room decides the label. GUID_ROOM_INGRESSO gives
                    ' the Ingresso resource string with IMMAGINE_INGRESSO in green bold. Every
                    ' other room gives the Uscita resource string with IMMAGINE_USCITA in red
                    ' bold.
                    If OggettoPostazioneCorrente.SIDRoom = GUID_ROOM_INGRESSO Then
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        ' The label comes from My.Resources rather than from the database, so it
                        ' follows the application's resource strings and needs no network access.
                        CellaImmagineECorrente.Testo = My.Resources.Ingresso
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Green
                    Else
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                        CellaImmagineECorrente.Testo = My.Resources.Uscita
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            ' The sito block repeats the area logic, but its lookup is keyed by organizzazione,
            ' area and sito, so a sito is resolved inside its parent area. The GUID_SISTEMA test
            ' still reads SIDArea, so for a postazione in the system area every visible location
            ' column shows the same entry or exit label.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga)
                If OggettoPostazioneCorrente.SIDArea <> GUID_SISTEMA Then
                    ' A False result marks the sito cell with red text and IMMAGINE_SITO_VIETATO.
                    ' A True result marks it with black text and IMMAGINE_SITO. In both cases the
                    ' text is taken from StringaDescrizione.
                    If LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito) Then
                        CellaImmagineECorrente.Style.ForeColor = Color.Black
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                    Else
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                    End If
                    CellaImmagineECorrente.Testo = StringaDescrizione
                    CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' This entry and exit labelling is identical in the area, sito, building,
                    ' piano and room blocks. A change to the colours, fonts or resource strings in
                    ' one of them needs the same change in the other four to keep the columns
                    ' consistent.
                    If OggettoPostazioneCorrente.SIDRoom = GUID_ROOM_INGRESSO Then
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmagineECorrente.Testo = My.Resources.Ingresso
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Green
                    Else
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                        CellaImmagineECorrente.Testo = My.Resources.Uscita
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            ' Building descriptions are resolved with the parent chain organizzazione, area, sito
            ' and building, one SID more than the sito lookup uses.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga)
                If OggettoPostazioneCorrente.SIDArea <> GUID_SISTEMA Then
                    ' A building that cannot be resolved under the given area and sito turns the
                    ' cell red with IMMAGINE_BUILDING_VIETATO. Its sito and area cells are decided
                    ' by their own lookups, so a row can mix black and red location cells.
                    If LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding) Then
                        CellaImmagineECorrente.Style.ForeColor = Color.Black
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                    Else
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    End If
                    CellaImmagineECorrente.Testo = StringaDescrizione
                    CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoPostazioneCorrente.SIDRoom = GUID_ROOM_INGRESSO Then
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmagineECorrente.Testo = My.Resources.Ingresso
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Green
                    Else
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                        CellaImmagineECorrente.Testo = My.Resources.Uscita
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            ' Piano adds SIDPiano to the chain used for the building, so its description depends
            ' on all four location SIDs above it as well as the organizzazione.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga)
                If OggettoPostazioneCorrente.SIDArea <> GUID_SISTEMA Then
                    ' Success gives IMMAGINE_PIANO in black, and failure gives
                    ' IMMAGINE_PIANO_VIETATO in red. The regular font is set afterwards on both
                    ' paths.
                    If LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano) Then
                        CellaImmagineECorrente.Style.ForeColor = Color.Black
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                    Else
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    End If
                    CellaImmagineECorrente.Testo = StringaDescrizione
                    CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If OggettoPostazioneCorrente.SIDRoom = GUID_ROOM_INGRESSO Then
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmagineECorrente.Testo = My.Resources.Ingresso
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Green
                    Else
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                        CellaImmagineECorrente.Testo = My.Resources.Uscita
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            ' Room is the deepest location level and passes all five location SIDs to its lookup.
            ' The same SIDRoom field also chooses between entry and exit in the system-area branch
            ' of every location block.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga)
                If OggettoPostazioneCorrente.SIDArea <> GUID_SISTEMA Then
                    ' LeggiDescrizioneRoom takes the full chain organizzazione, area, sito,
                    ' building, piano and room, so its description depends on all of them at once.
                    If LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione,
                    OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano, OggettoPostazioneCorrente.SIDRoom) Then
                        CellaImmagineECorrente.Style.ForeColor = Color.Black
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                    Else
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    End If
                    CellaImmagineECorrente.Testo = StringaDescrizione
                    CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Here SIDRoom is compared with GUID_ROOM_INGRESSO instead of being looked up,
                    ' exactly as in the four location blocks above.
                    If OggettoPostazioneCorrente.SIDRoom = GUID_ROOM_INGRESSO Then
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_INGRESSO)
                        CellaImmagineECorrente.Testo = My.Resources.Ingresso
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Green
                    Else
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_USCITA)
                        CellaImmagineECorrente.Testo = My.Resources.Uscita
                        CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImmagineECorrente.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            ' The postazione column recognises two reserved SIDPostazione values before falling
            ' back to the object's own data. Unlike the lookup columns, it has no failure branch.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                ' Select Case compares the Guid with GUID_POSTAZIONE_CARICO and then with
                ' GUID_POSTAZIONE_SCARICO_250. Both reserved cases take their text from
                ' My.Resources and a fixed icon. Any other postazione shows its own
                ' DescrizionePostazione.
                Select Case OggettoPostazioneCorrente.SIDPostazione
                    Case GUID_POSTAZIONE_CARICO
                        StringaDescrizione = My.Resources.Carico
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    Case GUID_POSTAZIONE_SCARICO_250
                        StringaDescrizione = My.Resources.Scarico
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    Case Else
                        StringaDescrizione = OggettoPostazioneCorrente.DescrizionePostazione
                        ' For ordinary postazioni, the icon index comes from
                        ' CodiceIconaDinamicaPerSIDTipoPostazione for the organizzazione and
                        ' SIDTipoPostazione. That call receives the server and database names, so
                        ' the icon is resolved from stored data rather than from a fixed constant.
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazione))
                End Select
                CellaImmagineECorrente.Testo = StringaDescrizione
                ' Font and colour are reset on every path, so a rewritten row never keeps a red or
                ' bold look in this column.
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                CellaImmagineECorrente.Style.ForeColor = Color.Black
            End If
            ' The plain columns from here on copy one field of the object into the cell's Value,
            ' with no database lookup and no change to colour, font or icon.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.LoginOperatoreModifica
            End If
            ' A date equal to DATA_DUMMY is not written, and the cell is left as it was. For a
            ' newly added row, that means the date cell stays empty instead of showing that value.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then
                If OggettoPostazioneCorrente.DataModifica <> DATA_DUMMY Then
                    CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.DataModifica
                End If
            End If
            ' Phone, e-mail and domain-user columns are direct copies of the corresponding fields.
            ' Whatever formatting they have comes from the grid's column settings.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.Telefono
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.EMail
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.UtenteDominioAssociato
            End If
            ' Free-text notes are shown through NormalizzaCampoFreeText. The raw text goes into
            ' the tooltip only when normalising changed it.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NotePostazione)
                ' Value, which is typed as Object, is compared with the raw NotePostazione. If
                ' they differ, the tooltip shows the full original text. If they are equal, the
                ' tooltip is set to an empty string, so a rewritten row does not keep a tooltip
                ' from older notes.
                If CellaCorrente.Value <> OggettoPostazioneCorrente.NotePostazione Then CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NotePostazione Else CellaCorrente.ToolTipText = ""
            End If
            ' The second phone and the home, second home, mobile and fax numbers that follow are
            ' handled exactly like TELEFONO: a direct copy when the column is visible.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_2).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_2).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.Telefono2
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoAbitazione
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoAbitazione2
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoMobile
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoFax
            End If

            ' The three cost-centre columns form a hierarchy. Each lookup is keyed by
            ' organizzazione plus the SIDs of every level above it, so a sub cost centre is
            ' resolved within its centro costo, and a sub-sub cost centre within both.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, NumeroRiga)
                ' There is no special-SID branch here as there is for the location levels. The
                ' Boolean result alone decides between black text with IMMAGINE_CENTROCOSTO and
                ' red text with IMMAGINE_CENTROCOSTO_VIETATO.
                If LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, NumeroRiga)
                ' LeggiDescrizioneCentroSubCosto receives SIDCentroCosto as its parent. The cell
                ' turns red when that pair yields no description, even if the centro costo column
                ' itself is black.
                If LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto, OggettoPostazioneCorrente.SIDCentroSubCosto) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, NumeroRiga)
                ' The deepest cost level passes SIDCentroCosto, SIDCentroSubCosto and
                ' SIDCentroSubSubCosto together, so its description depends on all three.
                If LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto,
                OggettoPostazioneCorrente.SIDCentroSubCosto, OggettoPostazioneCorrente.SIDCentroSubSubCosto) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The three flag columns share IMMAGINE_FLAG_POSTAZIONE and its VIETATO variant. They
            ' differ only in the SID passed to their lookup and the column they fill.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                If LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag1Postazione) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            ' Flag notes get the same normalise-and-tooltip handling as NotePostazione, with the
            ' raw note in the tooltip only when normalising changed it.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag1Postazione)
                If CellaCorrente.Value <> OggettoPostazioneCorrente.NoteFlag1Postazione Then CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NoteFlag1Postazione Else CellaCorrente.ToolTipText = ""
            End If
            ' The second flag is looked up by organizzazione and SIDFlag2Postazione alone. It does
            ' not depend on the first flag.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                If LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag2Postazione) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag2Postazione)
                If CellaCorrente.Value <> OggettoPostazioneCorrente.NoteFlag2Postazione Then CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NoteFlag2Postazione Else CellaCorrente.ToolTipText = ""
            End If
            ' The third flag follows the same pattern with SIDFlag3Postazione.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                If LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag3Postazione) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag3Postazione)
                If CellaCorrente.Value <> OggettoPostazioneCorrente.NoteFlag3Postazione Then CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NoteFlag3Postazione Else CellaCorrente.ToolTipText = ""
            End If

            ' In the tipo column, the icon depends on the outcome. A found tipo gets its own
            ' dynamic icon from CodiceIconaDinamicaPerSIDTipoPostazione. A tipo that is not found
            ' gets the generic IMMAGINE_POSTAZIONE_VIETATA in red, and the dynamic icon lookup is
            ' not made.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                If LeggiDescrizioneTipoPostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazione) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazione))
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            ' AttivaAssistenza is stored as the raw field value, and how it is drawn depends on
            ' the type of the grid column.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.AttivaAssistenza
            End If
            ' Support supplier, contract, priority and coverage form a chain.
            ' LeggiDescrizioneContratto350 is keyed by fornitore, and the priority and coverage
            ' lookups by both fornitore and contratto. A change of SIDFornitoreSupporto therefore
            ' affects how the three columns after this one resolve.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                If LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)
                ' The contract is resolved under SIDFornitoreSupporto. If the pair gives no
                ' description, the cell shows IMMAGINE_CONTRATTO_VIETATO in red.
                If LeggiDescrizioneContratto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto, OggettoPostazioneCorrente.SIDContratto) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)
                ' Priority needs fornitore, contratto and its own SIDPriorità, so all three must
                ' match for the cell to show black.
                If LeggiDescrizionePriorità350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto, OggettoPostazioneCorrente.SIDContratto, OggettoPostazioneCorrente.SIDPriorità) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)
                ' Coverage uses the same three-part key as priority, with SIDCopertura in place of
                ' SIDPriorità.
                If LeggiDescrizioneCopertura350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto, OggettoPostazioneCorrente.SIDContratto, OggettoPostazioneCorrente.SIDCopertura) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            ' The two support-group type levels are each looked up on their own, by organizzazione
            ' and their own SID. The group column after them needs both.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO).NomeColonna)).Index, NumeroRiga)
                If LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoGruppoSupporto1) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO).NomeColonna)).Index, NumeroRiga)
                ' The second type level has its own icon pair, IMMAGINE_TIPO_GRUPPOSUPPORTO2 and
                ' its VIETATO variant, and does not take the first level's SID.
                If LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoGruppoSupporto2) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
                StringaDescrizione = ""
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                ' LeggiDescrizioneGruppoSupporto350 is keyed by organizzazione, both type SIDs and
                ' SIDGruppoSupporto, so the group's description depends on all three SIDs
                ' together.
                If LeggiDescrizioneGruppoSupporto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoGruppoSupporto1,
                OggettoPostazioneCorrente.SIDTipoGruppoSupporto2, OggettoPostazioneCorrente.SIDGruppoSupporto) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
                CellaImmagineECorrente.Testo = StringaDescrizione
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' AttivaAggiornamentoAutomatico is copied as a value, like AttivaAssistenza.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.AttivaAggiornamentoAutomatico
            End If
            ' The date of the last automatic update follows the same DATA_DUMMY rule as
            ' DataModifica: that value is not written to the cell.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna Then
                If OggettoPostazioneCorrente.DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.DataUltimoAggiornamentoAutomatico
                End If
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DIPARTIMENTO).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DIPARTIMENTO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.Dipartimento
            End If
            ' The manager column differs from the other lookups. The call receives the object's
            ' own DescrizionePostazioneManager and SIDTipoPostazioneManager rather than
            ' StringaDescrizione, and the cell text and icon type are read from those same fields
            ' afterwards. StringaDescrizione is not reset here because it is not used.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER).SwMostraColonna Then
                CellaImmagineECorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER).NomeColonna)).Index, NumeroRiga)
                If LeggiDescrizionePostazioneManager(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoPostazioneCorrente.DescrizionePostazioneManager, OggettoPostazioneCorrente.SIDTipoPostazioneManager, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDPostazioneManager) Then
                    CellaImmagineECorrente.Style.ForeColor = Color.Black
                    ' On success, a SIDPostazioneManager equal to GUID_NULLO leaves the cell
                    ' without an icon. Otherwise the icon is chosen from the manager's tipo,
                    ' SIDTipoPostazioneManager, not from the row's own SIDTipoPostazione.
                    If OggettoPostazioneCorrente.SIDPostazioneManager <> GUID_NULLO Then
                        CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazioneManager))
                    Else
                        ' Immagine is set to Nothing explicitly, so a rewritten row loses any
                        ' manager icon it showed before.
                        CellaImmagineECorrente.Immagine = Nothing
                    End If
                Else
                    ' A failed manager lookup uses the same IMMAGINE_POSTAZIONE_VIETATA icon in
                    ' red as a failed tipo lookup.
                    CellaImmagineECorrente.Style.ForeColor = Color.Red
                    CellaImmagineECorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
                CellaImmagineECorrente.Testo = OggettoPostazioneCorrente.DescrizionePostazioneManager
                CellaImmagineECorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            ' The remaining columns, for MatricolaAziendale, SwPublic, Prefisso and Ruolo, are
            ' plain copies of object fields.
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.MatricolaAziendale
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.SWPUBLIC).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.SWPUBLIC).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.SwPublic
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.PREFISSO).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.PREFISSO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.Prefisso
            End If
            If TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.RUOLO).SwMostraColonna Then
                CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaPostazioni_internal(IndiceColonnaTabellaPostazioni.RUOLO).NomeColonna)).Index, NumeroRiga)
                CellaCorrente.Value = OggettoPostazioneCorrente.Ruolo
            End If

        End If

        'Forza il ridimensionamento delle colonne
        If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            ' The test has only an upper bound. With FirstDisplayedScrollingRowIndex = 10 and
            ' DisplayedRowCount(False) = 20, which counts only fully visible rows, rows 0 to 30
            ' trigger AutoResizeColumns. That includes row 30, which may be partly visible, and
            ' the rows above the view, while row 31 does not. The test sits outside the
            ' closing-form guard, so it is also evaluated when nothing was written.
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

#End Region


End Class

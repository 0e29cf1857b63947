' Fills one newly added row of the postazioni grid from a single postazione object, writing only
' the columns flagged SwMostraColonna in TabellaPostazioniInterno. Each column's NomeColonna is
' used to find the grid column, so the grid must already hold columns with those names.
' Organization, location, cost centre and flag columns get an icon plus a description from
' LeggiDescrizione calls. Those calls receive the server, database and timeout fields, and their
' boolean result picks a black style with the normal icon or a red style with the forbidden icon.
' Location columns of rows whose area is the system GUID show a Carico or Scarico marker instead,
' and the remaining columns copy values straight from the object. The columns are auto-resized
' afterwards only when the new row lies in or just past the visible part of the grid.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Color


Partial Public Class FormElencoPostazioniEreditato302
    Inherits FormElencoPostazioniEreditatoGenerico

#Region " Metodi"

    ''' <summary>
    ''' Appends one row at the end of GrigliaDatiVB and fills it from the given postazione; the
    ''' parameter is only read, never reassigned. The column blocks run in a fixed order but are
    ''' independent of each other. Each block is guarded by its SwMostraColonna flag, so a hidden
    ''' column causes no cell lookup and no database call. The only state the blocks share is
    ''' NomeColonnaCorrente, which each description block resets before use.
    ''' </summary>
    Private Sub AggiungiRigaTabellaPostazioni(ByRef OggettoPostazioneCorrente As OggettoPostazione302)
        ' Used for plain value cells such as login, dates, phones, email and notes, where only
        ' Value and ToolTipText are set.
        Dim Cella As DataGridViewCell
        ' Used for icon-plus-text cells. Assigning a grid cell to this variable requires the
        ' column to use this cell type, otherwise the assignment fails at run time.
        Dim CellaTesto As ImageControls.DataGridViewImageAndTextCell
        ' Index returned by Rows.Add. It addresses every cell written below and drives the final
        ' resize check.
        Dim RiferimentoRiga As Integer
        ' Holds the description text, not a column name: it is passed to each LeggiDescrizione
        ' call and its value afterwards becomes the cell text.
        Dim NomeColonnaCorrente As String = ""

        'aggiungo una riga
        RiferimentoRiga = GrigliaDatiVB.Rows.Add
        ' The With block is used only to set .Tag; every cell is reached through
        ' GrigliaDatiVB.Item with RiferimentoRiga.
        With GrigliaDatiVB.Rows.Item(RiferimentoRiga)
            ' The pointer is built from the organization and postazione SIDs only, which pairs the
            ' row with its postazione independently of the text shown in the cells.
            Dim Pu As New StoredProcedures.PuntatoreOggettoPostazione(OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDPostazione)

            ' Stores the pointer on the row itself, so the row can be matched to its postazione
            ' without reading any cell value.
            .Tag = Pu

            'visualizzo il nome dell'organizzazione della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna = True Then
                ' Reset so that a lookup which leaves the value untouched shows an empty cell, not
                ' text left over from an earlier column.
                NomeColonnaCorrente = ""
                ' The column is found by its upper-cased NomeColonna, and its Index together with
                ' the row index selects the cell.
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' Unlike the location columns below, this lookup does not test SIDArea, so the
                ' organization column never shows the Carico or Scarico marker.
                If LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione) = True Then
                    ' Black is Color.Black, available unqualified through the Imports of
                    ' System.Drawing.Color.
                    CellaTesto.Style.ForeColor = Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                Else
                    ' A False result marks the description as not allowed: red text and the
                    ' forbidden icon. The text is still written below, so the cell shows whatever
                    ' the call left in NomeColonnaCorrente.
                    CellaTesto.Style.ForeColor = Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
                ' Set after the branch so that both outcomes write the text.
                CellaTesto.Testo = NomeColonnaCorrente
                ' FontStyle.Regular is zero, so the Or keeps the grid font's own style unchanged.
                ' For example, an Italic grid font stays Italic here, while the Bold branches
                ' further down produce Italic Bold. Each cell gets its own Font instance.
                CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            'visualizzo il nome dell'area della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna = True Then
                ' Reset before the area lookup for the same reason as in the organization block.
                NomeColonnaCorrente = ""
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, RiferimentoRiga)
                ' SIDArea equal to GUID_SISTEMA marks a row with no real location. In that case no
                ' database lookup runs and the cell shows the Carico or Scarico marker instead.
                ' The same test is repeated for the site, building, floor, room and description
                ' columns.
                If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                    ' The area lookup takes the organization and area SIDs. Each deeper level adds
                    ' one more SID, up to six for the room.
                    If LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea) = True Then
                        CellaTesto.Style.ForeColor = Black
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                    Else
                        ' Same not-allowed styling as the organization column: red text with the
                        ' area's forbidden icon.
                        CellaTesto.Style.ForeColor = Color.Red
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                    End If
                    ' Written whether or not the lookup succeeded.
                    CellaTesto.Testo = NomeColonnaCorrente
                    CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Under the system area, only GUID_POSTAZIONE_CARICO gets the green bold
                    ' Carico marker. Any other SIDPostazione gets the red bold Scarico marker.
                    If OggettoPostazioneCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ' The marker text comes from the project resources rather than from the
                        ' database.
                        CellaTesto.Testo = My.Resources.Resources.Carico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Green
                    Else
                        ' Reached for every system-area row whose SIDPostazione is not the Carico
                        ' GUID.
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaTesto.Testo = My.Resources.Resources.Scarico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            'visualizzo il nome del sito della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                ' The site cell is located in the same way, by the upper-cased column name and the
                ' new row's index.
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, RiferimentoRiga)
                ' Same system-area test as the area column, so these two columns always agree on
                ' whether the marker is shown.
                If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                    ' The site lookup passes three SIDs: organization, area and site.
                    If LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito) = True Then
                        CellaTesto.Style.ForeColor = Black
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                    Else
                        CellaTesto.Style.ForeColor = Color.Red
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                    End If
                    CellaTesto.Testo = NomeColonnaCorrente
                    CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' The marker branch is identical to the area column's, so a system-area row
                    ' shows the same marker in every visible location column.
                    If OggettoPostazioneCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaTesto.Testo = My.Resources.Resources.Carico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaTesto.Testo = My.Resources.Resources.Scarico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Red
                    End If
                End If
            End If


            'visualizzo il nome del building della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                ' The building cell is located from its configured column name.
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, RiferimentoRiga)
                If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                    ' The building lookup passes four SIDs, from organization down to building.
                    If LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding) = True Then
                        CellaTesto.Style.ForeColor = Black
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                    Else
                        CellaTesto.Style.ForeColor = Color.Red
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    End If
                    CellaTesto.Testo = NomeColonnaCorrente
                    CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Carico or Scarico marker chosen by SIDPostazione, exactly as in the columns
                    ' above.
                    If OggettoPostazioneCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaTesto.Testo = My.Resources.Resources.Carico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaTesto.Testo = My.Resources.Resources.Scarico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Red
                    End If
                End If
            End If


            'visualizzo il nome del piano della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                ' The floor cell is located from its configured column name.
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, RiferimentoRiga)
                If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                    ' The floor lookup passes five SIDs, from organization down to floor.
                    If LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano) = True Then
                        CellaTesto.Style.ForeColor = Black
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                    Else
                        CellaTesto.Style.ForeColor = Color.Red
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    End If
                    CellaTesto.Testo = NomeColonnaCorrente
                    CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Same marker selection for the floor column.
                    If OggettoPostazioneCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaTesto.Testo = My.Resources.Resources.Carico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaTesto.Testo = My.Resources.Resources.Scarico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Red
                    End If
                End If
            End If


            'visualizzo il nome del room della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                ' The room cell is located from its configured column name.
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, RiferimentoRiga)
                If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                    ' The room lookup passes all six location SIDs, the longest chain in this
                    ' method.
                    If LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano, OggettoPostazioneCorrente.SIDRoom) = True Then
                        CellaTesto.Style.ForeColor = Black
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                    Else
                        CellaTesto.Style.ForeColor = Color.Red
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    End If
                    CellaTesto.Testo = NomeColonnaCorrente
                    CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Same marker selection for the room column.
                    If OggettoPostazioneCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaTesto.Testo = My.Resources.Resources.Carico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaTesto.Testo = My.Resources.Resources.Scarico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            'visualizzo la descrizione della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                ' The description cell, like the location cells, is an icon-plus-text cell.
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' For a real location the description comes directly from the object, with no
                ' database call, so this column never gets the red not-allowed style.
                If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                    'visualizzo la corretta icona a seconda del tipo
                    Select Case OggettoPostazioneCorrente.TipoPostazione
                        ' Only these two TipoPostazione values set an icon. Any other value leaves
                        ' the image the new cell already had, and the text below is still written.
                        Case Forms.TipoPostazioneLegacy.POSTAZIONE
                            CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                        Case Forms.TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                            CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                    End Select
                    CellaTesto.Testo = OggettoPostazioneCorrente.DescrizionePostazione
                    CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' Always black here, because there is no lookup result to signal a not-allowed
                    ' description.
                    CellaTesto.Style.ForeColor = Color.Black
                Else
                    ' System-area rows show the Carico or Scarico marker in the description column
                    ' too, replacing the postazione's own description.
                    If OggettoPostazioneCorrente.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaTesto.Testo = My.Resources.Resources.Carico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Green
                    Else
                        CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaTesto.Testo = My.Resources.Resources.Scarico
                        CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTesto.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            '################################################################################################
            '# Gestione della colonna con il Login dell'Operatore di modifica di una Postazione
            'visualizzo il Login dell'Operatore di modifica della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna = True Then
                ' Login, phone, email and domain-user columns are plain cells whose Value is
                ' copied from the object unchanged.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.LoginOperatoreModifica
            End If

            '################################################################################################
            'visualizzo la data di modifica della Postazione solo se e' stata effettivamente modificata
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna = True Then
                ' DATA_DUMMY means the postazione was never modified. The cell is then left empty
                ' instead of showing that placeholder date.
                If OggettoPostazioneCorrente.DataModifica = DATA_DUMMY Then
                    'non faccio nulla perchè non devo visualizzare la data
                Else
                    ' The cell is looked up only when there is a real date to write.
                    Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, RiferimentoRiga)
                    Cella.Value = OggettoPostazioneCorrente.DataModifica
                End If
            End If
            '################################################################################################
            '# Gestione della colonna con Telefono della postazione
            'visualizzo il Telefono della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna = True Then
                ' The phone number is copied as is; no formatting is applied.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.Telefono
            End If

            'visualizzo la EMail della Postazione

            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna = True Then
                ' The email address is copied into the cell's Value as is.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.EMail
            End If

            'visualizzo l'Utente Dominio associato alla Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).SwMostraColonna = True Then
                ' The associated domain user is copied as is.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.UtenteDominioAssociato
            End If

            'visualizzo le Note della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).SwMostraColonna = True Then
                ' Notes are free text and go through NormalizzaCampoFreeText before being shown in
                ' the cell.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' The cell shows the normalized text, which may differ from the stored notes.
                Cella.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NotePostazione)
                ' If normalization changed the text, the tooltip shows the full original notes so
                ' nothing is hidden from the user. If the text is unchanged, the tooltip is
                ' cleared.
                If Cella.Value <> OggettoPostazioneCorrente.NotePostazione Then
                    Cella.ToolTipText = OggettoPostazioneCorrente.NotePostazione
                Else
                    Cella.ToolTipText = ""
                End If
            End If

            'visualizzo il Telefono2 della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_2).SwMostraColonna = True Then
                ' Second phone column, copied unchanged like the first.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_2).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.Telefono2
            End If
            'visualizzo il Telefono dell'Abitazione della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).SwMostraColonna = True Then
                ' Home phone, copied unchanged.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.TelefonoAbitazione
            End If
            ' Second home phone. It follows the same guarded copy pattern as the other phone
            ' columns.
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).SwMostraColonna = True Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.TelefonoAbitazione2
            End If
            'visualizzo il Telefono Mobile della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).SwMostraColonna = True Then
                ' Mobile phone, copied unchanged.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.TelefonoMobile
            End If
            'visualizzo il Telefono Fax della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).SwMostraColonna = True Then
                ' Fax number, copied unchanged.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = OggettoPostazioneCorrente.TelefonoFax
            End If


            '###########################################################################################################
            '###########################################################################################################
            '###########################################################################################################
            'visualizzo il nome del Centro di Costo della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna = True Then
                ' Cost centre columns do not test SIDArea, so system-area rows still get a real
                ' cost centre description and never the Carico or Scarico marker.
                NomeColonnaCorrente = ""
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, RiferimentoRiga)
                ' The cost centre lookup passes the organization and cost centre SIDs, and its
                ' result picks black or red as in the location columns.
                If LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto) = True Then
                    CellaTesto.Style.ForeColor = Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)
                Else
                    CellaTesto.Style.ForeColor = Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
                CellaTesto.Testo = NomeColonnaCorrente
                CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            'visualizzo il nome del Centro SubCosto della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, RiferimentoRiga)
                ' The sub cost centre lookup also needs the parent cost centre SID, three SIDs in
                ' all.
                If LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto, OggettoPostazioneCorrente.SIDCentroSubCosto) = True Then
                    CellaTesto.Style.ForeColor = Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                Else
                    CellaTesto.Style.ForeColor = Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
                End If
                CellaTesto.Testo = NomeColonnaCorrente
                CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            'visualizzo il nome del Centro SubSubCosto della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, RiferimentoRiga)
                ' The sub-sub cost centre lookup passes the full chain of four SIDs, from
                ' organization down to sub-sub cost centre.
                If LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto, OggettoPostazioneCorrente.SIDCentroSubCosto, OggettoPostazioneCorrente.SIDCentroSubSubCosto) = True Then
                    CellaTesto.Style.ForeColor = Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                Else
                    CellaTesto.Style.ForeColor = Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
                End If
                CellaTesto.Testo = NomeColonnaCorrente
                CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            'visualizzo il nome del flag1 Utente della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE).SwMostraColonna = True Then
                ' All three flag columns share the same normal and forbidden icon pair, so only
                ' the column itself tells them apart.
                NomeColonnaCorrente = ""
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' The flag lookup passes the organization SID and the first flag SID.
                If LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag1Postazione) = True Then
                    CellaTesto.Style.ForeColor = Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                Else
                    CellaTesto.Style.ForeColor = Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
                CellaTesto.Testo = NomeColonnaCorrente
                CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            'visualizzo le Note Jolly 1 della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE).SwMostraColonna = True Then
                ' The first flag's notes follow the same normalize-and-tooltip rule as the
                ' postazione notes.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                Cella.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag1Postazione)
                ' The tooltip carries the original text only when normalization changed it.
                If Cella.Value <> OggettoPostazioneCorrente.NoteFlag1Postazione Then
                    Cella.ToolTipText = OggettoPostazioneCorrente.NoteFlag1Postazione
                Else
                    Cella.ToolTipText = ""
                End If
            End If
            'visualizzo il nome del flag2 Utente della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' Second flag column. It uses the same lookup pattern with its own SID and the
                ' shared flag icons.
                If LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag2Postazione) = True Then
                    CellaTesto.Style.ForeColor = Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                Else
                    CellaTesto.Style.ForeColor = Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
                CellaTesto.Testo = NomeColonnaCorrente
                CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            'visualizzo le Note Jolly 2 della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE).SwMostraColonna = True Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' The second flag's notes are normalized for display; any text removed is kept in
                ' the tooltip below.
                Cella.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag2Postazione)
                If Cella.Value <> OggettoPostazioneCorrente.NoteFlag2Postazione Then
                    Cella.ToolTipText = OggettoPostazioneCorrente.NoteFlag2Postazione
                Else
                    Cella.ToolTipText = ""
                End If
            End If
            'visualizzo il nome del flag3 Utente della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE).SwMostraColonna = True Then
                NomeColonnaCorrente = ""
                CellaTesto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' Third flag column, handled like the first two.
                If LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, NomeColonnaCorrente, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag3Postazione) = True Then
                    CellaTesto.Style.ForeColor = Black
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                Else
                    CellaTesto.Style.ForeColor = Color.Red
                    CellaTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
                CellaTesto.Testo = NomeColonnaCorrente
                CellaTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            'visualizzo le Note Jolly 3 della Postazione
            If TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE).SwMostraColonna = True Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE).NomeColonna)).Index, RiferimentoRiga)
                ' The third flag's notes are normalized, and the original goes into the tooltip
                ' only when normalization changed it.
                Cella.Value = NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag3Postazione)
                If Cella.Value <> OggettoPostazioneCorrente.NoteFlag3Postazione Then
                    Cella.ToolTipText = OggettoPostazioneCorrente.NoteFlag3Postazione
                Else
                    Cella.ToolTipText = ""
                End If
            End If

            'autoadatto la dimensione delle colonne visibili
            If RiferimentoRiga <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                ' The parameterless AutoResizeColumns fits every column to all of its cells,
                ' header included. Limiting it to rows near the view keeps rows added far below
                ' the visible area from repeating that work.
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End With
    End Sub

#End Region

End Class

' Fills a new grid row, or refreshes an existing one, from a single workstation object, going
' column by column and skipping each column the workstation table marks as hidden. Descriptive
' columns call a lookup that writes text into NomePostazione and returns a permission flag, and
' that flag chooses the colour and the icon. The five location columns share one earlier read of
' the position IDs and a special entry or exit case for system-area rows. Plain columns copy
' object fields, date columns skip DATA_DUMMY, and note columns add a tooltip. The method relies
' on TabellaPostazioni_internal, Icone_internal and ModuliComuni_internal having been set
' beforehand.
Partial Public Class FormElencoPostazioniEreditato351
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' Writes one workstation into the grid, touching only the columns marked as shown. Each lookup
    ''' column is given the server and database names and returns whether the user may see the item,
    ''' so one row can cost many lookups.
    ''' </summary>
    Private Sub AggiungiOModificaRigaTabellaPostazioni(ByVal NumeroRiga As Integer, ByRef OggettoPostazioneCorrente As OggettoPostazione351)
        ' Despite its name, this string holds the text of whichever lookup ran last, such as area,
        ' site, cost centre, flag or supplier. It holds the workstation label only in the
        ' description column.
        Dim NomePostazione As String
        Dim CellaCorrente As DataGridViewCell
        ' Image-and-text cells are filled through Immagine and Testo, and this method never writes
        ' their Value, so that property stays as the method found it.
        Dim CellaCorrenteConTesto As ImageControls.DataGridViewImageAndTextCell
        Dim OggettoPuntatoreRiga As StoredProcedures.PuntatoreOggettoPostazione
        Dim Messaggio As String
        ' Each lookup block assigns this before testing it, so a result never carries over from
        ' one column to the next. The entry and exit branches neither set it nor read it.
        Dim SwVisualizzato As Boolean

        ' Start empty; each lookup column clears this again before its own call.
        NomePostazione = ""
        ' Messaggio is handed to the position read below. Starting it empty means that any text in
        ' it afterwards came from that call.
        Messaggio = ""

        ' While the form is closing, no cell is written.
        If SwRichiestaChiusuraForm_internal = False Then

            ' A row number of -1 asks for a new row appended at the end; any other value updates
            ' that row in place. Only a new row gets its Tag, which holds the organisation and
            ' workstation IDs. An update leaves an existing Tag as it was.
            If NumeroRiga = -1 Then
                ' Rows.Add() returns the index of the row it appends, and that index replaces the
                ' -1. Every cell access below, and the column resize at the end, then works on the
                ' new row. For example, with 12 rows already present, the new row gets index 12.
                NumeroRiga = Me.GrigliaDatiVB.Rows.Add()
                ' Only the organisation and workstation IDs go into the pointer. The location,
                ' cost centre and other IDs stay on the object and are not kept with the row.
                OggettoPuntatoreRiga = New StoredProcedures.PuntatoreOggettoPostazione(OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDPostazione)
                Me.GrigliaDatiVB.Rows(NumeroRiga).Tag = OggettoPuntatoreRiga
            End If

            ' The organisation column has no lookup and no forbidden state; its text comes
            ' straight from the object.
            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE)
                ' No colour or font is set for this cell, so a new row keeps the grid's default
                ' style and an updated row keeps whatever style it already had.
                If .SwMostraColonna = True Then
                    ' The grid column is found by the upper-case form of NomeColonna, so the
                    ' grid's column names must match that form. The cell is assigned to an
                    ' image-and-text cell variable, so the column must hold that cell type or the
                    ' conversion fails at run time.
                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' Every icon in this method comes from the dynamic image list held by
                    ' Icone_internal, chosen by a constant or by a computed code. Only the manager
                    ' column may leave a cell with no icon at all.
                    CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                    ' The description is already on the object, so this column costs no database
                    ' call.
                    CellaCorrenteConTesto.Testo = OggettoPostazioneCorrente.DescrizioneOrganizzazione
                End If
            End With

            ' The position is read only when at least one location column is shown, which saves a
            ' database call per row. It runs before the area to room blocks because they test
            ' SIDArea and SIDRoom, the same fields handed to this call. When none of these columns
            ' is shown, the object's location IDs are not passed anywhere here.
            If Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna = True Or Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna = True Or Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna = True Or Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna = True Or Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna = True Or Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True Then
                'Leggo gli ID area, sito, building e room correnti
                ModuliComuni_internal.LeggiPosizionePostazione(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDPostazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano, OggettoPostazioneCorrente.SIDRoom, Messaggio)
            End If

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA)
                ' A hidden area column skips its lookup entirely, even when the position read
                ' above ran because another location column is shown.
                If .SwMostraColonna = True Then
                    ' Cleared before each lookup so that, if the lookup does not write it, this
                    ' column shows empty text and not the text left by the previous column.
                    NomePostazione = ""

                    ' Every branch below sets image, text, font and colour, so a row being updated
                    ' in place keeps nothing from its previous state.
                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' An area equal to GUID_SISTEMA marks a row with no real place, and the cell
                    ' shows a fixed label instead of a lookup. The label is the entry text in bold
                    ' green when the room is GUID_ROOM_INGRESSO, and the exit text in bold red for
                    ' any other room. The same three-way rule is repeated for site, building,
                    ' floor and room, so keep the copies in step.
                    If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                        ' The area lookup gets only the organisation and the area. Each deeper
                        ' level passes one more parent ID (site, then building, floor and room),
                        ' so every location column is resolved within its full chain of parents.
                        SwVisualizzato = FunzioniTabelle.LeggiDescrizioneArea(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea)

                        ' A False result means the user may not see this item: the text turns red
                        ' and the forbidden icon replaces the normal one. The text is still
                        ' written, so it shows whatever the lookup left in NomePostazione.
                        If SwVisualizzato = True Then
                            ' For example, suppose a row was first written while the area was
                            ' forbidden and is refreshed after access is granted. It goes from red
                            ' text with IMMAGINE_AREA_VIETATA to black text with IMMAGINE_AREA.
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_AREA)
                        Else
                            ' The exit label further down is also red, so colour alone does not
                            ' tell a forbidden area from an exit row. The forbidden icon and the
                            ' non-bold font tell them apart.
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_AREA_VIETATA)
                        End If

                        CellaCorrenteConTesto.Testo = NomePostazione
                        ' FontStyle.Regular is 0, so Style Or Regular leaves the grid's own style
                        ' unchanged. For example, a Bold grid font (1) gives 1 Or 0 = 1. A cell
                        ' made bold by the entry or exit branch therefore goes back to the grid's
                        ' style, which is not necessarily plain text.
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                    ElseIf OggettoPostazioneCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        ' This branch and the exit branch run no lookup, so a system-area row
                        ' costs no database call for this column.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_INGRESSO)
                        CellaCorrenteConTesto.Testo = My.Resources.Ingresso
                        ' Bold is OR-ed onto the grid's own style, so italic or underline on the
                        ' grid font carries over. For example, an Italic grid font (2) gives 2 Or
                        ' 1 = 3, which is bold italic.
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        ' Green appears only on entry labels. Both the forbidden state and the
                        ' exit label use red.
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        ' Any room other than GUID_ROOM_INGRESSO lands here, whatever its value,
                        ' as long as the area is GUID_SISTEMA.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_USCITA)
                        CellaCorrenteConTesto.Testo = My.Resources.Uscita
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The test is on SIDArea, not on SIDSito. A system area turns this column into
                    ' the entry or exit label whatever the site holds, just as it does for the
                    ' other location columns.
                    If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                        ' The site lookup also receives the area. The area ID filled in by the
                        ' position read therefore matters to this column as much as to the area
                        ' column.
                        SwVisualizzato = FunzioniTabelle.LeggiDescrizioneSito(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito)

                        If SwVisualizzato = True Then
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SITO)
                        Else
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SITO_VIETATO)
                        End If

                        CellaCorrenteConTesto.Testo = NomePostazione
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                    ElseIf OggettoPostazioneCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_INGRESSO)
                        CellaCorrenteConTesto.Testo = My.Resources.Ingresso
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_USCITA)
                        CellaCorrenteConTesto.Testo = My.Resources.Uscita
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                        ' Each location column runs its own lookup. A row with a real area and all
                        ' five location columns shown therefore makes six location calls: the
                        ' position read plus five lookups.
                        SwVisualizzato = FunzioniTabelle.LeggiDescrizioneBuilding(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding)

                        If SwVisualizzato = True Then
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_BUILDING)
                        Else
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_BUILDING_VIETATO)
                        End If

                        CellaCorrenteConTesto.Testo = NomePostazione
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                    ElseIf OggettoPostazioneCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_INGRESSO)
                        ' The entry and exit labels are the same in all five location columns, so
                        ' a system-area row with every location column shown repeats one label
                        ' five times.
                        CellaCorrenteConTesto.Testo = My.Resources.Ingresso
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_USCITA)
                        CellaCorrenteConTesto.Testo = My.Resources.Uscita
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                        ' The IDs are passed in the order organisation, area, site, building,
                        ' floor, which is the same order in which the position read fills them.
                        SwVisualizzato = FunzioniTabelle.LeggiDescrizionePiano(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano)

                        If SwVisualizzato = True Then
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PIANO)
                        Else
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PIANO_VIETATO)
                        End If

                        CellaCorrenteConTesto.Testo = NomePostazione
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                    ElseIf OggettoPostazioneCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_INGRESSO)
                        CellaCorrenteConTesto.Testo = My.Resources.Ingresso
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_USCITA)
                        CellaCorrenteConTesto.Testo = My.Resources.Uscita
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' Only the system-area branches look at SIDRoom to choose between entry and
                    ' exit. With a real area, the room is handed to the lookup like any other
                    ' level.
                    If OggettoPostazioneCorrente.SIDArea <> ModuloInizio.GUID_SISTEMA Then
                        ' Room is the deepest location level, so its lookup takes the organisation
                        ' plus all five location IDs.
                        SwVisualizzato = FunzioniTabelle.LeggiDescrizioneRoom(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDArea, OggettoPostazioneCorrente.SIDSito, OggettoPostazioneCorrente.SIDBuilding, OggettoPostazioneCorrente.SIDPiano, OggettoPostazioneCorrente.SIDRoom)

                        If SwVisualizzato = True Then
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ROOM)
                        Else
                            CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ROOM_VIETATA)
                        End If

                        CellaCorrenteConTesto.Testo = NomePostazione
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                    ElseIf OggettoPostazioneCorrente.SIDRoom = ModuloInizio.GUID_ROOM_INGRESSO Then
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_INGRESSO)
                        CellaCorrenteConTesto.Testo = My.Resources.Ingresso
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Green
                    Else
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_USCITA)
                        CellaCorrenteConTesto.Testo = My.Resources.Uscita
                        CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End With

            'Imposto il campo Descrizione postazione.
            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    ' This column ignores GUID_SISTEMA and recognises special rows by workstation
                    ' ID instead. A system-area row therefore still shows its own description here
                    ' unless it is the load or unload workstation.
                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The two special workstations GUID_POSTAZIONE_CARICO and
                    ' GUID_POSTAZIONE_SCARICO_250 take their text from resources and use fixed
                    ' icons, not the stored description and the type icon.
                    Select Case OggettoPostazioneCorrente.SIDPostazione

                        ' The load and unload workstations take a fixed icon and skip
                        ' CodiceIconaDinamicaPerSIDTipoPostazione, which the ordinary case calls
                        ' with the server and database names.
                        Case ModuloInizio.GUID_POSTAZIONE_CARICO
                            ' The text comes from the project resources, so it does not depend on
                            ' the description stored on the object.
                            NomePostazione = My.Resources.Carico
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)

                        Case ModuloInizio.GUID_POSTAZIONE_SCARICO_250
                            NomePostazione = My.Resources.Scarico
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)

                        Case Else
                            ' Only this branch uses the stored description. The two special
                            ' branches ignore it even when it is filled.
                            NomePostazione = OggettoPostazioneCorrente.DescrizionePostazione
                            ' Any other workstation shows its stored description with the icon for
                            ' its workstation type.
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(Me.NomeServer, Me.NomeDataBase, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazione))

                    End Select

                    ' This single assignment after the Select serves all three cases; the Select
                    ' only chooses the text and the icon.
                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                    ' This column has no forbidden state, so its colour is always black and its
                    ' font always follows the grid.
                    CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                End If
            End With

            ' Plain value columns are copied from the object with no lookup and no formatting. A
            ' shown column is always overwritten, so an updated row gets the current value.
            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA)
                If .SwMostraColonna = True Then
                    ' The login is written as stored, with no lookup, no formatting and no
                    ' forbidden state.
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.LoginOperatoreModifica
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA)
                If .SwMostraColonna = True Then
                    ' DATA_DUMMY stands for no date. The cell is then not written at all, so on a
                    ' new row it stays empty.
                    If OggettoPostazioneCorrente.DataModifica <> ModuloInizio.DATA_DUMMY Then
                        ' The same skip applies when a row is updated. The cell is not cleared, so
                        ' a row that already had a date keeps it when the new value is DATA_DUMMY.
                        CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                        ' The date goes in as a value, not as text, so the way it looks depends on
                        ' the column's format settings.
                        CellaCorrente.Value = OggettoPostazioneCorrente.DataModifica
                    End If
                End If
            End With

            ' The contact columns that follow are copied as they are, with no normalisation. Only
            ' the note columns go through NormalizzaCampoFreeText.
            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.Telefono
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.EMail
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' UtenteDominioAssociato is copied as stored; no lookup or permission check is
                    ' made for it.
                    CellaCorrente.Value = OggettoPostazioneCorrente.UtenteDominioAssociato
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' NormalizzaCampoFreeText decides what the cell shows. When its result differs
                    ' from the stored note, the full note goes in the tooltip. Otherwise the
                    ' tooltip is cleared so an updated row does not keep an old one. The three
                    ' flag note columns follow the same rule.
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoPostazioneCorrente.NotePostazione)

                    If CellaCorrente.Value <> OggettoPostazioneCorrente.NotePostazione Then
                        ' The tooltip holds the raw note, so the full stored text can be read by
                        ' hovering even when the cell shows a changed form.
                        CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NotePostazione
                    Else
                        ' An empty ToolTipText means the grid shows no tooltip for this cell.
                        CellaCorrente.ToolTipText = ""
                    End If
                End If
            End With

            ' TELEFONO_2 and the columns that follow, up to TELEFONO_FAX, each use the same plain
            ' copy as TELEFONO, one object field per column.
            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_2)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.Telefono2
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoAbitazione
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoAbitazione2
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoMobile
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_FAX)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.TelefonoFax
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' Cost centre lookups have no system-area exception, so they always run for a
                    ' shown column.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneCentroCosto(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto)

                    If SwVisualizzato = True Then
                        ' Cost centre cells take their colour and icon from the result alone. With
                        ' no system-area branch they are never made bold, and the font set below
                        ' keeps them in the grid's style.
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROCOSTO)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        ' Each cost centre level, up to the sub-sub level, has its own normal and
                        ' forbidden icon pair, so a forbidden level shows on its own cell.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The sub cost centre is looked up together with its parent cost centre.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneCentroSubCosto(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto, OggettoPostazioneCorrente.SIDCentroSubCosto)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The sub-sub cost centre is looked up with both the cost centre and the sub
                    ' cost centre above it.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDCentroCosto, OggettoPostazioneCorrente.SIDCentroSubCosto, OggettoPostazioneCorrente.SIDCentroSubSubCosto)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The three flag columns share one pair of icons; only the text and the ID
                    ' passed tell them apart.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneFlag1Postazione(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag1Postazione)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag1Postazione)

                    If CellaCorrente.Value <> OggettoPostazioneCorrente.NoteFlag1Postazione Then
                        CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NoteFlag1Postazione
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The second and third flags are each looked up by their own ID only, so none
                    ' of the three flag columns depends on another.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneFlag2Postazione(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag2Postazione)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag2Postazione)

                    If CellaCorrente.Value <> OggettoPostazioneCorrente.NoteFlag2Postazione Then
                        CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NoteFlag2Postazione
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneFlag3Postazione(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFlag3Postazione)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoPostazioneCorrente.NoteFlag3Postazione)

                    If CellaCorrente.Value <> OggettoPostazioneCorrente.NoteFlag3Postazione Then
                        CellaCorrente.ToolTipText = OggettoPostazioneCorrente.NoteFlag3Postazione
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The type lookup checks SIDTipoPostazione, the same ID the description column
                    ' uses to pick its icon.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneTipoPostazione(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazione)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        ' The icon comes from the workstation type through the same call used for
                        ' the description column. A forbidden type gets
                        ' IMMAGINE_POSTAZIONE_VIETATA instead.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(Me.NomeServer, Me.NomeDataBase, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazione))
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        ' In this branch the type's own icon is not resolved; a forbidden type
                        ' shows the generic forbidden workstation icon.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' AttivaAssistenza is written as stored, with no conversion, so the column's
                    ' cell type has to accept that value as it is.
                    CellaCorrente.Value = OggettoPostazioneCorrente.AttivaAssistenza
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The supplier lookup takes only the organisation and the supplier. Contract,
                    ' priority and coverage below each add the supplier, and priority and coverage
                    ' add the contract as well, so SIDFornitoreSupporto feeds all four columns.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneFornitore(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FORNITORE)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The contract is looked up together with its support supplier.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneContratto350(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto, OggettoPostazioneCorrente.SIDContratto)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        ' Each column takes its own result, so a contract can show as forbidden
                        ' while its supplier cell is black, or the other way round.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CONTRATTO)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' Priority is looked up with the supplier and the contract it belongs to.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizionePriorità350(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto, OggettoPostazioneCorrente.SIDContratto, OggettoPostazioneCorrente.SIDPriorità)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA)
                If .SwMostraColonna = True Then
                    NomePostazione = ""

                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' Coverage is looked up with the supplier and the contract it belongs to.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneCopertura350(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDFornitoreSupporto, OggettoPostazioneCorrente.SIDContratto, OggettoPostazioneCorrente.SIDCopertura)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            ' The support group columns follow the cost-centre pattern: one lookup per shown
            ' column and no system-area exception.
            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""
                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' Each support group type level is looked up by organisation and its own ID
                    ' only.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto1(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoGruppoSupporto1)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        ' The two type levels and the group each have their own icon pair, so a
                        ' forbidden level is visible on its own cell.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""
                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto2(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoGruppoSupporto2)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO)
                If .SwMostraColonna = True Then
                    NomePostazione = ""
                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' The support group is looked up with both support group type levels above it.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizioneGruppoSupporto350(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, NomePostazione, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoGruppoSupporto1, OggettoPostazioneCorrente.SIDTipoGruppoSupporto2, OggettoPostazioneCorrente.SIDGruppoSupporto)

                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    End If

                    CellaCorrenteConTesto.Testo = NomePostazione
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' Written as stored, like ATTIVA_ASSISTENZA.
                    CellaCorrente.Value = OggettoPostazioneCorrente.AttivaAggiornamentoAutomatico
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO)
                If .SwMostraColonna = True Then
                    ' Same rule as the change date: DATA_DUMMY leaves the cell unwritten.
                    If OggettoPostazioneCorrente.DataUltimoAggiornamentoAutomatico <> ModuloInizio.DATA_DUMMY Then
                        CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                        ' Written as a date value, like the change date, so the column's format
                        ' settings decide how it looks.
                        CellaCorrente.Value = OggettoPostazioneCorrente.DataUltimoAggiornamentoAutomatico
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DIPARTIMENTO)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' Dipartimento is a plain field on the object; no lookup or permission check
                    ' is made for it.
                    CellaCorrente.Value = OggettoPostazioneCorrente.Dipartimento
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER)
                If .SwMostraColonna = True Then
                    ' NomePostazione is not cleared here because this block neither passes it to
                    ' the lookup nor reads it.
                    CellaCorrenteConTesto = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)

                    ' Unlike the other lookups, the manager's text and type travel in the object's
                    ' own fields rather than in NomePostazione. The icon and the text below read
                    ' those fields after the call.
                    SwVisualizzato = FunzioniTabelle.LeggiDescrizionePostazioneManager(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, OggettoPostazioneCorrente.DescrizionePostazioneManager, OggettoPostazioneCorrente.SIDTipoPostazioneManager, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDPostazioneManager)

                    ' The result chooses colour and icon as in the other columns, but the text
                    ' below is written in both cases.
                    If SwVisualizzato = True Then
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Black

                        ' GUID_NULLO means no manager is set. The cell then has no icon but keeps
                        ' black text.
                        If OggettoPostazioneCorrente.SIDPostazioneManager <> ModuloInizio.GUID_NULLO Then
                            ' The icon follows the manager's own type, SIDTipoPostazioneManager,
                            ' which the lookup has just filled. Using SIDTipoPostazione here would
                            ' show the listed workstation's type instead.
                            CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(Me.NomeServer, Me.NomeDataBase, OggettoPostazioneCorrente.SIDOrganizzazione, OggettoPostazioneCorrente.SIDTipoPostazioneManager))
                        Else
                            ' Setting Nothing also removes an icon left from an earlier update, so
                            ' a row whose manager was removed shows no icon.
                            CellaCorrenteConTesto.Immagine = Nothing
                        End If
                    Else
                        CellaCorrenteConTesto.Style.ForeColor = System.Drawing.Color.Red
                        ' A forbidden manager shows the same icon as a forbidden workstation type.
                        CellaCorrenteConTesto.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If

                    ' The text is read from the object after the lookup, so the cell shows
                    ' whatever that call left in DescrizionePostazioneManager.
                    CellaCorrenteConTesto.Testo = OggettoPostazioneCorrente.DescrizionePostazioneManager
                    CellaCorrenteConTesto.Style.Font = New Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' MatricolaAziendale and the plain columns below, up to SIP, are copied as
                    ' stored. The expiry date is the exception, since it keeps the DATA_DUMMY
                    ' rule.
                    CellaCorrente.Value = OggettoPostazioneCorrente.MatricolaAziendale
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.SWPUBLIC)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' SwPublic goes in as stored, so the column's cell type has to accept that
                    ' value as it is.
                    CellaCorrente.Value = OggettoPostazioneCorrente.SwPublic
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.PREFISSO)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.Prefisso
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.RUOLO)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    CellaCorrente.Value = OggettoPostazioneCorrente.Ruolo
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_SCADENZA_ELEMENTO)
                If .SwMostraColonna = True Then
                    ' Same rule as the change date: DATA_DUMMY leaves the cell unwritten.
                    If OggettoPostazioneCorrente.DataScadenzaElemento <> ModuloInizio.DATA_DUMMY Then
                        CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                        ' As with the other dates, an updated row keeps its previous expiry date
                        ' when the new one is DATA_DUMMY.
                        CellaCorrente.Value = OggettoPostazioneCorrente.DataScadenzaElemento
                    End If
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.SW_POSTAZIONE_PREDEFINITA)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' SwPostazionePredefinita is copied as stored, like SwPublic.
                    CellaCorrente.Value = OggettoPostazioneCorrente.SwPostazionePredefinita
                End If
            End With

            With Me.TabellaPostazioni_internal.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.SIP)
                If .SwMostraColonna = True Then
                    CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(.NomeColonna.ToUpper).Index, NumeroRiga)
                    ' SIP is the last column written, so the resize check below always sees the
                    ' row fully filled.
                    CellaCorrente.Value = OggettoPostazioneCorrente.SIP
                End If
            End With

        End If

        ' Columns are resized only for rows at or before the end of the visible window, because
        ' AutoResizeColumns measures every column. For example, with first displayed row 10 and 20
        ' rows fully shown, the limit is 30: rows 0 to 30 trigger a resize, including those
        ' scrolled above the window, and row 31 does not. DisplayedRowCount(False) counts only
        ' fully shown rows, so the extra row at the limit covers a partly shown one. This check
        ' sits outside the closing guard and runs either way.
        If NumeroRiga <= (Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex + Me.GrigliaDatiVB.DisplayedRowCount(False)) Then
            ' With no argument, AutoResizeColumns fits every column to all of its cells, headers
            ' included, so each call costs more as rows build up. If the form is closing and -1
            ' was passed, no row is added. The limit is at least -1, since with nothing displayed
            ' it is -1 + 0, so -1 is always within it and the resize still runs.
            Me.GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

End Class

' Builds or refreshes one row of the call list grid from a single call object, writing one cell
' per configured column. Each column block first checks visibility in the open-call or closed-call
' configuration table. It then finds the grid column by its configured name and either copies a
' field of the call, derives a label or style from its dates, or asks FunzioniTabelle for a
' description using the form's server name, database name and h. For most description columns the
' lookup result decides between black text with the normal icon and red text with the _VIETATA or
' _VIETATO icon from Icone_internal's image list. The method works on state it shares with the
' rest of the form: the grid, both configuration tables, the icon holder and the connection
' fields. It ends by resizing the columns when the row falls inside the visible window.
Imports LanleRix.Localizzazione.Risorse

Imports LanleRix.ModuloInizio
Imports LanleRix.IdentificazioneOggettiStrutturaDatiRemota
Imports LanleRix.ModuloFunzioniStringa
Imports LanleRix.FunzioniTabelle
Imports LanleRix.FunzioniDate
Imports LanleRix.StoredProcedures
Imports LanleRix.ConfigurazioneTabella
Imports LanleRix.ImageControls

Partial Public Class FormElencoChiamateEreditato300
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Fills or refreshes row NumeroRiga of GrigliaDatiVB for one call. Column visibility and names
    ''' come from the open-call or closed-call table, chosen by SwChiamateAperte. Only columns
    ''' marked SwMostraColonna are written, and cells of hidden columns keep their content. The call
    ''' object is only read here, even though it is passed ByRef.
    ''' </summary>
    Public Sub AggiungiOModificaRigaTabellaChiamata(ByVal NumeroRiga As Integer, ByRef OggettoChiamataCorrente As OggettoChiamata300, ByVal SwChiamateAperte As Boolean)
        ' Assigned and used only in the append branch. A refresh leaves it unassigned, so nothing
        ' after that branch reads it.
        Dim PuntatoreTicket As StoredProcedures.PuntatoreOggettoTicket
        ' Reused by every plain-value column block. Each block assigns it before writing Value,
        ' Style or ToolTipText, so no block depends on the cell chosen by an earlier one.
        Dim CellaCorrente As DataGridViewCell
        ' Reused by every image-and-text column: Testo holds the visible text and Immagine the
        ' icon. Like CellaCorrente, each block reassigns it before use.
        Dim CellaImmagine As DataGridViewImageAndTextCell
        ' One buffer shared in turn by the description lookups. Every lookup that uses it after
        ' the organisation lookup first resets it to an empty string, and each block reads it
        ' straight after its own lookup. The hardware column does not use it.
        Dim StringaDescrizione As String = Nothing

        ' Once closing of the form has been requested the call does nothing: no row is added, no
        ' cell changes and no column is resized.
        If Not SwRichiestaChiusuraForm_internal Then
            ' -1 appends a new row, and the index returned by Rows.Add replaces NumeroRiga so the
            ' rest of the method fills that row. Any other value refreshes an existing row in
            ' place.
            If NumeroRiga = -1 Then
                ' Rows.Add with no arguments adds one row built from the grid's row template and
                ' returns its index. When the grid shows a new-row placeholder, that index is not
                ' Rows.Count - 1. Rows.Add throws InvalidOperationException if the grid is bound
                ' to a DataSource, so this path needs an unbound grid.
                NumeroRiga = GrigliaDatiVB.Rows.Add()
                ' The Rows indexer returns an unshared row, so the Tag set below belongs to this
                ' row alone.
                Dim RigaNuova As DataGridViewRow = GrigliaDatiVB.Rows(NumeroRiga)
                ' The Tag is set only when the row is created, and a refresh leaves the existing
                ' Tag as it is. It is a PuntatoreOggettoTicket built from the organisation,
                ' GUID_NULLO, the year and the call number. CShort throws OverflowException for a
                ' year outside -32768 to 32767; by that point the empty row has already been added
                ' to the grid.
                PuntatoreTicket = New StoredProcedures.PuntatoreOggettoTicket(OggettoChiamataCorrente.SIDOrganizzazione, ModuloInizio.GUID_NULLO, CShort(OggettoChiamataCorrente.AnnoRiferimento), CInt(OggettoChiamataCorrente.NumeroChiamata))
                ' Within this method the Tag is the only place where the row records which call it
                ' shows: the cells hold display values, and the pointer holds organisation, year
                ' and number. CInt throws OverflowException if NumeroChiamata holds a value
                ' outside the Int32 range, and by then the row has already been added.
                RigaNuova.Tag = PuntatoreTicket
            End If

            ' An index outside the grid skips every cell, but the resize check at the end still
            ' runs.
            If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then
                ' VB applies Not before And, and And before Or, so this reads as (open calls And
                ' open column shown) Or (closed calls And closed column shown). And and Or do not
                ' short-circuit, so both configuration tables are indexed on every call. Each
                ' table must therefore hold an entry for every IndiceColonnaTabellaChiamate used
                ' below, whichever kind of call is being shown.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                    ' SwChiamateAperte chooses the table that supplies the column name; it does
                    ' not test whether the call itself is open. Each table has its own NomeColonna
                    ' for the same field, so the open and closed views can put a field in
                    ' different grid columns. The same two-way branch repeats in every block
                    ' below.
                    If SwChiamateAperte Then
                        ' Image-and-text columns are cast to DataGridViewImageAndTextCell, and
                        ' CType throws InvalidCastException if the configured column holds another
                        ' cell type.
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        ' The grid indexer takes the column index first and the row index second.
                        ' If the configured name matches no column, Columns(name) returns Nothing
                        ' and reading Index throws NullReferenceException before the cell changes.
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    ' A False result paints the text red and uses the _VIETATA icon. The text is
                    ' whatever the lookup left in StringaDescrizione, which still holds Nothing
                    ' before this first lookup.
                    If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione) Then
                        ' Both branches set ForeColor and Immagine explicitly. A row refreshed
                        ' after a failed lookup therefore turns black with the normal icon once
                        ' the lookup succeeds.
                        CellaImmagine.Style.ForeColor = Color.Black
                        ' Images takes an integer index or a string key. An integer outside the
                        ' list throws ArgumentOutOfRangeException, while a string key that is
                        ' absent gives Nothing.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    End If
                    ' This block does not set Style.Font, unlike the later description columns, so
                    ' the organisation cell keeps whatever font its style already had.
                    CellaImmagine.Testo = StringaDescrizione
                End If

                ' The year column does no lookup. It receives the year exactly as the call holds
                ' it, and the CShort conversion above applies only to the Tag.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        ' Here, and in most columns below, the configured name is upper-cased
                        ' before the column lookup. Only the organisation and suspension-duration
                        ' columns use the name as stored, so a renamed column must resolve in both
                        ' ways.
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' The cell receives the raw value, so how it is displayed depends on the
                    ' column's cell style and not on this method.
                    CellaCorrente.Value = OggettoChiamataCorrente.AnnoRiferimento
                End If

                ' The call number column is written the same way as the year.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' Unlike the Tag, the cell gets NumeroChiamata with no conversion, so no
                    ' overflow can arise here.
                    CellaCorrente.Value = OggettoChiamataCorrente.NumeroChiamata
                End If

                ' The hardware column does not use StringaDescrizione, and its icon always comes
                ' from the hardware type. There is no _VIETATA-style icon for this column, and
                ' only the text colour reflects a failed lookup.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    ' A False result only turns the text red. The icon below is chosen from the
                    ' hardware type whatever the result.
                    If Not Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDHardware) Then
                        ' The Boolean result sets only the colour. The text shown is read
                        ' afterwards from Icone_internal and not from a local variable.
                        CellaImmagine.Style.ForeColor = Color.Red
                    Else
                        CellaImmagine.Style.ForeColor = Color.Black
                    End If
                    ' The hardware type is read for this organisation and hardware and then mapped
                    ' to an icon code. That code indexes ImageListIconeDinamiche_internal, a
                    ' different list from the ImageListDinamica used by the other columns.
                    CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, OggettoChiamataCorrente.SIDOrganizzazione, FunzioniTabelle.LeggiSIDTipoHardwareCorrente(NomeServer_internal, NomeDataBase_internal, h, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDHardware)))
                    ' Read after GeneraStringaEstesaDescrizioneOggettoHardware has run with this
                    ' call's organisation and hardware; keep the two in this order.
                    CellaImmagine.Testo = Icone_internal.StringaHardwareCorrente
                End If

                ' Contact name, phone and e-mail are copied as stored. Unlike the notes columns,
                ' they are not normalised and their tooltip is never touched.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = OggettoChiamataCorrente.NomeContatto
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = OggettoChiamataCorrente.TelefonoContatto
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = OggettoChiamataCorrente.EMailContatto
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' DATA_DUMMY marks a date that is not set, and it is shown as an empty cell
                    ' rather than as a date.
                    If OggettoChiamataCorrente.DataApertura <> ModuloInizio.DATA_DUMMY Then
                        ' After this branch a cell in this column can hold a Date on one row and
                        ' an empty String on another, so code that reads Value must handle both
                        ' types.
                        CellaCorrente.Value = OggettoChiamataCorrente.DataApertura
                    Else
                        CellaCorrente.Value = ""
                    End If
                End If

                ' All four operator login columns (opening, assignment, suspension and closing)
                ' follow this pattern: the text is always written, and the icon is set only for a
                ' login that is not blank.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    ' Trim of Nothing returns an empty string in VB, so a login of Nothing also
                    ' counts as blank in the test below.
                    CellaImmagine.Testo = OggettoChiamataCorrente.LoginOperatoreApertura
                    ' Trim makes a login made only of spaces count as blank, so it gets no
                    ' operator icon. The text is written either way.
                    If Trim(OggettoChiamataCorrente.LoginOperatoreApertura) <> "" Then
                        ' There is no Else branch. When the login is blank, Immagine is not
                        ' assigned and the cell keeps whatever image it already had.
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
                    End If
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' An open call shows a deadline. Once the call has an assignment date this is
                    ' the fix deadline; otherwise it is the response deadline. A closed call shows
                    ' its closing date instead, black and in the grid's own font style.
                    If OggettoChiamataCorrente.DataChiusura = ModuloInizio.DATA_DUMMY Then
                        ' Whether the call is open is decided here by its closing date, not by
                        ' SwChiamateAperte. A call with a closing date gets the closing-date
                        ' branch whichever view's table supplied the column name.
                        If OggettoChiamataCorrente.DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                            ' The value is written before the style is chosen, and the tests below
                            ' compare the call's own DataFixLimite, not the cell's Value.
                            CellaCorrente.Value = OggettoChiamataCorrente.DataFixLimite
                            ' Now is read afresh in each comparison. With AllarmeChiamate at 0 the
                            ' window is empty: every deadline not yet passed also passes the next
                            ' test and stays regular black. A negative value, such as -10 at
                            ' 10:00, gives a threshold of 9:50, which every such deadline already
                            ' exceeds, so the result is again regular black.
                            If OggettoChiamataCorrente.DataFixLimite >= Now Then
                                ' The alarm window is ChiaviRegistro_public.AllarmeChiamate
                                ' minutes wide. For example, with 30 minutes and Now at 10:00: a
                                ' deadline of 11:00 stays regular black, and 10:20 falls inside
                                ' the window and turns bold red. A deadline of 9:50 has already
                                ' passed and goes to the Else below as bold black.
                                If OggettoChiamataCorrente.DataFixLimite >= DateAdd(DateInterval.Minute, ModuloInizio.ChiaviRegistro_public.AllarmeChiamate, Now) Then
                                    ' FontStyle.Regular is 0, so Or-ing it keeps the grid font's
                                    ' style unchanged, and a grid font that is already bold stays
                                    ' bold. Or-ing FontStyle.Bold adds bold on top of whatever the
                                    ' grid style is.
                                    CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                                    CellaCorrente.Style.ForeColor = Color.Black
                                Else
                                    CellaCorrente.Style.Font = FontCella(FontStyle.Bold)
                                    CellaCorrente.Style.ForeColor = Color.Red
                                End If
                            Else
                                ' A deadline already passed is bold but black. Only a deadline
                                ' still ahead and inside the alarm window is shown in red.
                                CellaCorrente.Style.Font = FontCella(FontStyle.Bold)
                                CellaCorrente.Style.ForeColor = Color.Black
                            End If
                        Else
                            ' Until the call has an assignment date, the column shows the response
                            ' limit and DataFixLimite is not read on this path.
                            CellaCorrente.Value = OggettoChiamataCorrente.DataResponseLimite
                            ' Same thresholds and styles as the fix deadline above, applied to the
                            ' response deadline of a call not yet assigned.
                            If OggettoChiamataCorrente.DataResponseLimite >= Now Then
                                If OggettoChiamataCorrente.DataResponseLimite >= DateAdd(DateInterval.Minute, ModuloInizio.ChiaviRegistro_public.AllarmeChiamate, Now) Then
                                    CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                                    CellaCorrente.Style.ForeColor = Color.Black
                                Else
                                    CellaCorrente.Style.Font = FontCella(FontStyle.Bold)
                                    CellaCorrente.Style.ForeColor = Color.Red
                                End If
                            Else
                                CellaCorrente.Style.Font = FontCella(FontStyle.Bold)
                                CellaCorrente.Style.ForeColor = Color.Black
                            End If
                        End If
                    Else
                        ' A closed call always shows regular black here, whatever its fix or
                        ' response limits were.
                        CellaCorrente.Value = OggettoChiamataCorrente.DataChiusura
                        CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                        CellaCorrente.Style.ForeColor = Color.Black
                    End If
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' Suspension is tested before assignment, so an open call that is both
                    ' assigned and suspended shows a suspended label in blue, never Assegnata.
                    ' Among suspended open calls, a SIDSospensione equal to GUID_SISTEMA comes
                    ' first and gives Sospensione_amministrativa, whether or not the call is
                    ' assigned.
                    If OggettoChiamataCorrente.DataChiusura = ModuloInizio.DATA_DUMMY Then
                        ' For example, an open call that has both suspension and assignment dates
                        ' and a SIDSospensione other than GUID_SISTEMA shows Assegnata_sospesa in
                        ' blue. With its suspension date set to DATA_DUMMY, the same call shows
                        ' Assegnata in red. As with the deadline column, open or closed comes from
                        ' DataChiusura and not from SwChiamateAperte.
                        If OggettoChiamataCorrente.DataSospensione <> ModuloInizio.DATA_DUMMY Then
                            If OggettoChiamataCorrente.SIDSospensione = ModuloInizio.GUID_SISTEMA Then
                                ' Status labels come from My.Resources, so they follow the
                                ' localized resources rather than fixed text.
                                CellaCorrente.Value = My.Resources.Sospensione_amministrativa
                                ' Every status branch sets Value, Font and ForeColor together, so
                                ' changing label on a refresh leaves no style behind from the
                                ' previous label.
                                CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                                CellaCorrente.Style.ForeColor = Color.Blue
                            ElseIf OggettoChiamataCorrente.DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                                CellaCorrente.Value = My.Resources.Assegnata_sospesa
                                CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                                CellaCorrente.Style.ForeColor = Color.Blue
                            Else
                                CellaCorrente.Value = My.Resources.Sospesa
                                CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                                CellaCorrente.Style.ForeColor = Color.Blue
                            End If
                        ElseIf OggettoChiamataCorrente.DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                            ' An assigned open call is red in the regular font. Bold is used only
                            ' for an open call with neither a suspension date nor an assignment
                            ' date.
                            CellaCorrente.Value = My.Resources.Assegnata
                            CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                            CellaCorrente.Style.ForeColor = Color.Red
                        Else
                            CellaCorrente.Value = My.Resources.Aperta
                            CellaCorrente.Style.Font = FontCella(FontStyle.Bold)
                            CellaCorrente.Style.ForeColor = Color.Red
                        End If
                    ElseIf OggettoChiamataCorrente.DataSospensione <> ModuloInizio.DATA_DUMMY Then
                        ' For a closed call only the suspension date matters: assignment and
                        ' SIDSospensione are not tested, and both closed labels are regular black.
                        CellaCorrente.Value = My.Resources.Sospesa_chiusa
                        CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                        CellaCorrente.Style.ForeColor = Color.Black
                    Else
                        CellaCorrente.Value = My.Resources.Chiusa
                        CellaCorrente.Style.Font = FontCella(FontStyle.Regular)
                        CellaCorrente.Style.ForeColor = Color.Black
                    End If
                End If

                ' The support group description is looked up by organisation and
                ' SIDGruppoSupporto, with the same black or red and icon pattern as the
                ' organisation column. Unlike that column, it also sets the font.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    ' Cleared before each lookup so that, if a lookup does not write the
                    ' description, the cell does not show the text of the column filled before it.
                    StringaDescrizione = ""
                    If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDGruppoSupporto) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                ' The fault description follows the support group pattern and is keyed on
                ' SIDGuasto within the organisation.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    If FunzioniTabelle.LeggiDescrizioneGuasto(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDGuasto) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' The cell shows the normalised notes. When normalising changed them, the full
                    ' original text goes into the tooltip. Otherwise the tooltip is cleared, so a
                    ' refreshed row does not keep a tooltip from earlier notes.
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteGuasto)
                    ' Value is an Object, so this comparison with the original string is made at
                    ' run time.
                    If CellaCorrente.Value <> OggettoChiamataCorrente.NoteGuasto Then
                        ' VB treats Nothing and an empty string as equal in this comparison. A
                        ' note of Nothing whose normalised form is empty therefore counts as
                        ' unchanged and gets an empty tooltip.
                        CellaCorrente.ToolTipText = OggettoChiamataCorrente.NoteGuasto
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If

                ' This column takes DataAssegnazione, the same date that picks the limit in the
                ' deadline column and the assigned labels in the status column.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                    End If
                    If OggettoChiamataCorrente.DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                        CellaCorrente.Value = OggettoChiamataCorrente.DataAssegnazione
                    Else
                        CellaCorrente.Value = ""
                    End If
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    CellaImmagine.Testo = OggettoChiamataCorrente.LoginOperatoreAssegnazione
                    If Trim(OggettoChiamataCorrente.LoginOperatoreAssegnazione) <> "" Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
                    End If
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    CellaImmagine.Testo = OggettoChiamataCorrente.LoginOperatoreAssegnato
                    If Trim(OggettoChiamataCorrente.LoginOperatoreAssegnato) <> "" Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
                    End If
                End If

                ' The assigned operator's description is looked up only once the call has an
                ' assignment date. The lookup uses the organisation, year and call number rather
                ' than an operator SID.
                If (SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna) AndAlso OggettoChiamataCorrente.DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                    ' Without an assignment date the whole block is skipped, so the cell is
                    ' neither written nor cleared and keeps what it held before.
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    ' Year and number are passed as the call holds them, without the CShort and
                    ' CInt conversions used for the Tag.
                    If FunzioniTabelle.LeggiDescrizioneOperatoreAssegnato(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.AnnoRiferimento, OggettoChiamataCorrente.NumeroChiamata) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    End If
                    ' Without a suspension date the cell gets an empty string, as the opening date
                    ' does, so a date left from an earlier refresh does not stay.
                    If OggettoChiamataCorrente.DataSospensione <> ModuloInizio.DATA_DUMMY Then
                        CellaCorrente.Value = OggettoChiamataCorrente.DataSospensione
                    Else
                        CellaCorrente.Value = ""
                    End If
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    CellaImmagine.Testo = OggettoChiamataCorrente.LoginOperatoreSospensione
                    If Trim(OggettoChiamataCorrente.LoginOperatoreSospensione) <> "" Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
                    End If
                End If

                ' Filled only when the call has a suspension date. The description is keyed on
                ' SIDSospensione within the organisation.
                If (SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna) AndAlso OggettoChiamataCorrente.DataSospensione <> ModuloInizio.DATA_DUMMY Then
                    ' The same skip rule as the assigned operator applies here: without a
                    ' suspension date, this cell is left as it was.
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    ' SIDSospensione is looked up even when it equals GUID_SISTEMA. That value
                    ' changes the status label above, but this block does not filter it out.
                    If FunzioniTabelle.LeggiDescrizioneSospensione(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDSospensione) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                ' Suspension notes use the same normalise-and-tooltip rule as the fault notes.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteSospensione)
                    If CellaCorrente.Value <> OggettoChiamataCorrente.NoteSospensione Then
                        CellaCorrente.ToolTipText = OggettoChiamataCorrente.NoteSospensione
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If

                ' This column uses the same DATA_DUMMY test as the other date columns, so a call
                ' with no closing date shows an empty cell.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                    End If
                    If OggettoChiamataCorrente.DataChiusura <> ModuloInizio.DATA_DUMMY Then
                        CellaCorrente.Value = OggettoChiamataCorrente.DataChiusura
                    Else
                        CellaCorrente.Value = ""
                    End If
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    CellaImmagine.Testo = OggettoChiamataCorrente.LoginOperatoreChiusura
                    If Trim(OggettoChiamataCorrente.LoginOperatoreChiusura) <> "" Then
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
                    End If
                End If

                ' Filled only when the call has a closing date. The description is keyed on
                ' SIDRiparazione within the organisation.
                If (SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).SwMostraColonna) AndAlso OggettoChiamataCorrente.DataChiusura <> ModuloInizio.DATA_DUMMY Then
                    ' Only a call with a closing date gets a repair description. For any other
                    ' call, this cell is left untouched.
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    If FunzioniTabelle.LeggiDescrizioneRiparazione(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDRiparazione) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_RIPARAZIONE)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                ' Repair notes are written whatever the closing date, unlike the repair
                ' description just above.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteRiparazione)
                    If CellaCorrente.Value <> OggettoChiamataCorrente.NoteRiparazione Then
                        CellaCorrente.ToolTipText = OggettoChiamataCorrente.NoteRiparazione
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If

                ' The contract description is keyed on SIDContratto within the organisation. The
                ' same SIDContratto is also passed to the priority and coverage lookups below.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    If FunzioniTabelle.LeggiDescrizioneContratto250(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDContratto) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    ' Priority, like coverage below, is looked up under the contract as well as
                    ' the organisation, so a different SIDContratto can change the description
                    ' shown.
                    If FunzioniTabelle.LeggiDescrizionePriorità250(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDContratto, OggettoChiamataCorrente.SIDPriorità) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                ' Coverage uses the same three keys as priority: the organisation, the contract
                ' and its own SID.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    If FunzioniTabelle.LeggiDescrizioneCopertura250(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDContratto, OggettoChiamataCorrente.SIDCopertura) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                ' A flag equal to GUID_SISTEMA gets no lookup and its cell is not written. The
                ' second and third flags follow the same rule.
                If (SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna) AndAlso OggettoChiamataCorrente.SIDFlag1 <> ModuloInizio.GUID_SISTEMA Then
                    ' The flag description and its notes are separate blocks, and each has its own
                    ' visibility entry in both tables.
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    ' All three flag lookups share IMMAGINE_FLAG and IMMAGINE_FLAG_VIETATO, so the
                    ' icon does not tell the flags apart; only the column does.
                    If FunzioniTabelle.LeggiDescrizioneFlag1(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDFlag1) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    ' All three flag descriptions use the regular font, whatever the lookup
                    ' result.
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                ' Flag notes are written even when the flag itself was skipped above, using the
                ' same normalise-and-tooltip rule as the other notes.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag1)
                    If CellaCorrente.Value <> OggettoChiamataCorrente.NoteFlag1 Then
                        CellaCorrente.ToolTipText = OggettoChiamataCorrente.NoteFlag1
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If

                ' The second flag repeats the first flag's pattern with SIDFlag2 and
                ' LeggiDescrizioneFlag2, including the GUID_SISTEMA skip.
                If (SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna) AndAlso OggettoChiamataCorrente.SIDFlag2 <> ModuloInizio.GUID_SISTEMA Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    If FunzioniTabelle.LeggiDescrizioneFlag2(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDFlag2) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag2)
                    If CellaCorrente.Value <> OggettoChiamataCorrente.NoteFlag2 Then
                        CellaCorrente.ToolTipText = OggettoChiamataCorrente.NoteFlag2
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If

                ' The third flag repeats the same pattern with SIDFlag3 and LeggiDescrizioneFlag3.
                If (SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna) AndAlso OggettoChiamataCorrente.SIDFlag3 <> ModuloInizio.GUID_SISTEMA Then
                    If SwChiamateAperte Then
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    Else
                        CellaImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
                    End If
                    StringaDescrizione = ""
                    If FunzioniTabelle.LeggiDescrizioneFlag3(NomeServer_internal, NomeDataBase_internal, h, StringaDescrizione, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDFlag3) Then
                        CellaImmagine.Style.ForeColor = Color.Black
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                    Else
                        CellaImmagine.Style.ForeColor = Color.Red
                        CellaImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    End If
                    CellaImmagine.Testo = StringaDescrizione
                    CellaImmagine.Style.Font = FontCella(FontStyle.Regular)
                End If

                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
                    End If
                    CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag3)
                    If CellaCorrente.Value <> OggettoChiamataCorrente.NoteFlag3 Then
                        CellaCorrente.ToolTipText = OggettoChiamataCorrente.NoteFlag3
                    Else
                        CellaCorrente.ToolTipText = ""
                    End If
                End If

                ' The total suspension time goes into the cell exactly as the call object holds
                ' it, with no DATA_DUMMY check or formatting here.
                If SwChiamateAperte And TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).SwMostraColonna Or Not SwChiamateAperte And TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).SwMostraColonna Then
                    If SwChiamateAperte Then
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).NomeColonna).Index, NumeroRiga)
                    Else
                        CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).NomeColonna).Index, NumeroRiga)
                    End If
                    ' The cell holds TempoSospensioneTotale in whatever type the call object uses.
                    ' Any unit or display format comes from the column and not from this method.
                    CellaCorrente.Value = OggettoChiamataCorrente.TempoSospensioneTotale
                End If
            End If

            ' The visible window starts at FirstDisplayedScrollingRowIndex and counts only fully
            ' shown rows, because DisplayedRowCount is given False. For example, with row 40 first
            ' and 20 rows fully shown, rows 0 to 60 trigger the resize and rows from 61 on do not.
            ' Rows added below the view therefore do not re-measure the columns. This check also
            ' runs when the row index was out of range and no cell was written.
            If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' The parameterless overload sizes every column from all of its cells, header
                ' included, so its cost grows with the number of rows.
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub

End Class

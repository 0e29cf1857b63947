' Menu handlers for the workstation list grid: opening tickets for the selected rows, refreshing,
' deleting, and choosing which columns are shown, plus setting the menu captions from resources
' when the form loads. Each handler reads its selection from the grid, where every selected row's
' Tag holds a PuntatoreOggettoPostazione carrying the organization and workstation SIDs. Ticket
' opening checks the organization and any already open tickets, runs the new-call wizard, and then
' lists the calls the wizard put into a shared list. Deletion and column changes end with
' CaricaTabellaPostazioniAsincrona so the grid reflects the new state.
Imports LanleRix.Costanti
Imports LanleRix.ModuloInizio
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports LanleRix.ProprietaLanleRix
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoPostazioniEreditato350
    Inherits FormElencoPostazioniEreditatoGenerico

#Region "Dichiarazioni"

#End Region 'Dichiarazioni

#Region "Menu Strip"

    ''' <summary>
    ''' Opens a ticket for the selected workstations. One row and several rows take different paths,
    ''' and zero selected rows falls through both branches and does nothing. Both paths can stop
    ''' early at the organization-blocked check or at the user's confirmation. Both end the same
    ''' way: the wizard is shown and any calls it created are listed.
    ''' </summary>
    Private Sub MenuStripPostazioniApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniApriChiamata.Click

        Dim FormURLSedi As FormModificaChiamata350 = New FormModificaChiamata350

        Dim PuntatoreOggettoPostazioneRiga As PuntatoreOggettoPostazione
        Dim FormWizardApriTicket As FormWizardNuovaChiamata350 = New FormWizardNuovaChiamata350
        ' Starts as Yes so the wizard runs when no confirmation is asked, such as a count of 0 or
        ' a multi-selection where no row has open tickets.
        Dim RispostaUtente As DialogResult = DialogResult.Yes
        Dim SIDOrganizzazione As Guid
        Dim SIDOrganizzazioneSel As Guid
        Dim SIDPostazione As Guid
        Dim SIDComputer As Guid
        Dim SIDPrinter As Guid
        Dim SIDLavoro As Guid
        Dim MessaggioErrore As String = ""
        Dim NumeroTicketPerOggettoSelezionato As Integer = 0
        Dim i As Integer
        Dim ci As Integer
        Dim TrovatoDifformeDaSelezionato As Boolean = False
        Dim SIDOrganizzazioneIniziale As Guid

        Dim i2 As Integer
        ' Always POSTAZIONE in this handler; it tells the wizard that the SIDs in the list are
        ' workstations.
        Dim TipoDiOggettoSelezionato As TipoOggettoChiamata = TipoOggettoChiamata.POSTAZIONE
        Dim ListaDegliSIDOggettiSelezionati As List(Of Guid)

        ' Filled by the wizard; if it is still empty afterwards, the open-calls list is not shown.
        Dim ListaChiamateCreate As List(Of StoredProcedures.OggettoChiamata350)

        ListaChiamateCreate = New List(Of StoredProcedures.OggettoChiamata350)

        ListaDegliSIDOggettiSelezionati = New List(Of Guid)

        ci = GrigliaDatiVB.SelectedRows.Count()

        ListaDegliSIDOggettiSelezionati.Clear()

        ' Collects the workstation SID of every selected row, in selection order, for the wizard.
        ' This relies on each row's Tag being a PuntatoreOggettoPostazione.
        For i = 0 To ci - 1

            PuntatoreOggettoPostazioneRiga = GrigliaDatiVB.SelectedRows(i).Tag
            ListaDegliSIDOggettiSelezionati.Add(PuntatoreOggettoPostazioneRiga.SIDPostazione)

        Next i

        If ci = 1 Then

            PuntatoreOggettoPostazioneRiga = GrigliaDatiVB.SelectedRows(0).Tag()

            ' Looks up the workstation's position using the row's organization and workstation.
            ' The SID variables passed here are then handed to MostraPostazione. A False result
            ' skips everything and shows MessaggioErrore.
            If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoPostazioneRiga.SIDOrganizzazione, PuntatoreOggettoPostazioneRiga.SIDPostazione, SIDOrganizzazione, SIDPostazione, SIDComputer, SIDPrinter, SIDLavoro, MessaggioErrore) = True Then

                ' A blocked organization ends the handler without a message. Otherwise
                ' InfoOrganizzazioneSospesa is called only for its side effects, and its result is
                ' ignored.
                If LogiXSP_internal.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoPostazioneRiga.SIDOrganizzazione) = False Then
                    LogiXSP_internal.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoPostazioneRiga.SIDOrganizzazione)
                    NumeroTicketPerOggettoSelezionato = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoPostazioneRiga.SIDOrganizzazione, PuntatoreOggettoPostazioneRiga.SIDPostazione)

                    ' Maps the open-ticket count to a decision: -1 gives No, so the wizard is
                    ' skipped. 0 proceeds without asking. 1 asks with the singular text, and for
                    ' example 3 asks with "3" inserted in the message. A negative value other than
                    ' -1 matches no case, so RispostaUtente stays Yes.
                    Select Case NumeroTicketPerOggettoSelezionato

                        Case -1

                            RispostaUtente = DialogResult.No

                        Case 0

                            RispostaUtente = DialogResult.Yes

                        Case Is > 0

                            If NumeroTicketPerOggettoSelezionato = 1 Then

                                RispostaUtente = MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)

                            Else

                                RispostaUtente = MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già + " " + CStr(NumeroTicketPerOggettoSelezionato) + " " + My.Resources.Resources.Ticket_aperti.ToLower + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)

                            End If

                    End Select

                    If RispostaUtente = DialogResult.Yes Then

                        ' Shows the wait cursor on the main MDI window only while MostraPostazione
                        ' loads the workstation. The asset window then receives focus before the
                        ' wizard opens.
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoPostazioneRiga.SIDOrganizzazione, SIDOrganizzazione, SIDPostazione, SIDComputer, SIDPrinter, SIDLavoro, PuntatoreOggettoPostazioneRiga.SIDPostazione)
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                        PuntatoreAsset_internal.Focus()

                        'Importante: ora va ricostruita la lista delle chiamate dopo la proprietà!
                        FormWizardApriTicket.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                            VersioneDataBase_internal,
                                                            PuntatoreOggettoPostazioneRiga.SIDOrganizzazione, PuntatoreOggettoPostazioneRiga.SIDPostazione, ListaDegliSIDOggettiSelezionati,
                                                            TipoDiOggettoSelezionato, ProgressBarCaricamentoDati_internal, ListaChiamateCreate)
                        ' The calls created by the wizard are listed only when there is at least
                        ' one, using the same server, database and progress bar as the grid.
                        If ListaChiamateCreate.Count > 0 Then

                            FunzioniTabelle.ElencaChiamateAperte350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                    VersioneDataBase_internal,
                                                    ListaChiamateCreate, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal)

                        End If


                    End If

                End If

            Else

                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End If

        ElseIf ci > 1 Then

            ' Row 0's organization is the reference, and the loop flags any selected row from a
            ' different one. SIDOrganizzazioneSel is also taken from row 0, so it matches
            ' SIDOrganizzazioneIniziale.
            PuntatoreOggettoPostazioneRiga = GrigliaDatiVB.SelectedRows(0).Tag

            SIDOrganizzazioneIniziale = PuntatoreOggettoPostazioneRiga.SIDOrganizzazione

            For i2 = 0 To GrigliaDatiVB.SelectedRows.Count - 1

                PuntatoreOggettoPostazioneRiga = GrigliaDatiVB.SelectedRows(i2).Tag

                If i2 = 0 Then

                    SIDOrganizzazioneSel = PuntatoreOggettoPostazioneRiga.SIDOrganizzazione

                End If

                If SIDOrganizzazioneIniziale <> PuntatoreOggettoPostazioneRiga.SIDOrganizzazione Then

                    TrovatoDifformeDaSelezionato = True

                End If

            Next i2

            ' Tickets for several objects must belong to a single organization; a mixed selection
            ' stops here after the message.
            If TrovatoDifformeDaSelezionato = True Then
                MsgBox(My.Resources.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni + ". " + My.Resources.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione + ".",
                                            MsgBoxStyle.Critical, My.Resources.Resources.Apertura_ticket)
                Exit Sub

            End If

            ' Only the reference organization is checked, which is enough because the loop above
            ' has ensured every row shares it.
            If LogiXSP_internal.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazioneIniziale) Then
                Exit Sub
            Else
                LogiXSP_internal.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazioneIniziale)
            End If

            ' Stops at the first row with open tickets, so the whole selection gets one question.
            ' If no row has any, RispostaUtente stays Yes.
            For i2 = 0 To GrigliaDatiVB.SelectedRows.Count() - 1

                PuntatoreOggettoPostazioneRiga = GrigliaDatiVB.SelectedRows(i2).Tag

                NumeroTicketPerOggettoSelezionato = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoPostazioneRiga.SIDOrganizzazione, PuntatoreOggettoPostazioneRiga.SIDPostazione)
                If NumeroTicketPerOggettoSelezionato > 0 Then

                    RispostaUtente = MsgBox(My.Resources.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Apertura_ticket)
                    Exit For

                End If

            Next i2

            If RispostaUtente = DialogResult.Yes Then

                ' No single workstation is passed (GUID_NULLO); the wizard gets all the selected
                ' SIDs through ListaDegliSIDOggettiSelezionati instead.
                FormWizardApriTicket.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                            VersioneDataBase_internal,
                                                            SIDOrganizzazioneSel, GUID_NULLO, ListaDegliSIDOggettiSelezionati,
                                                            TipoDiOggettoSelezionato, ProgressBarCaricamentoDati_internal, ListaChiamateCreate)

                If ListaChiamateCreate.Count > 0 Then

                    FunzioniTabelle.ElencaChiamateAperte350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                            VersioneDataBase_internal,
                                            ListaChiamateCreate, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal)

                End If

            End If


        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid from the database without blocking the form.
    ''' </summary>
    Private Sub MenuStripPostazioniAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniAggiorna.Click

        CaricaTabellaPostazioniAsincrona()

    End Sub

    ''' <summary>
    ''' Deletes the selected workstations after one confirmation, hands them to the multi-operation
    ''' log form in deletion mode, and then reloads the grid.
    ''' </summary>
    Private Sub MenuStripPostazioniElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniElimina.Click

        Dim PuntatoreOggettoPostazioneRiga As PuntatoreOggettoPostazione
        Dim FormPostazioniElaborazioneMultiplaLog As New FormPostazioniElaborazioneMultiplaLog350
        Dim RispostaUtente As DialogResult
        Dim ci As Integer
        Dim i As Integer
        Dim ListaPostazioniDaLavorare As SortedList(Of String, PuntatoreOggettoPostazione)

        ' The list is keyed by the SID's string form, so the workstations are passed in key order
        ' rather than selection order. SortedList.Add raises ArgumentException if two rows carry
        ' the same SID.
        ListaPostazioniDaLavorare = New SortedList(Of String, PuntatoreOggettoPostazione)
        ci = GrigliaDatiVB.SelectedRows.Count()
        ListaPostazioniDaLavorare.Clear()

        For i = 0 To ci - 1
            PuntatoreOggettoPostazioneRiga = GrigliaDatiVB.SelectedRows(i).Tag
            ListaPostazioniDaLavorare.Add(PuntatoreOggettoPostazioneRiga.SIDPostazione.ToString, PuntatoreOggettoPostazioneRiga)
        Next

        'Assicurazione al programmatore!
        If ci = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Exit Sub
        End If

        ' Singular or plural wording depending on how many rows are selected; both messages say
        ' the deletion cannot be undone.
        If ci = 1 Then
            RispostaUtente = MsgBox(My.Resources.Resources.La_postazione_selezionata_sarà_eliminata + ". " + My.Resources.Resources.L_eliminazione_di_una_postazione_è_un_azione_irreversibile + ". " + My.Resources.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
        Else
            RispostaUtente = MsgBox(My.Resources.Resources.Tutte_le_postazioni_selezionate_saranno_eliminate + ". " + My.Resources.Resources.L_eliminazione_di_una_postazione_è_un_azione_irreversibile + ". " + My.Resources.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
        End If

        If RispostaUtente = DialogResult.Yes Then

            ' The log form receives the rows together with their pointer objects. The grid is
            ' reloaded afterwards whenever the user confirmed, whatever the form reports.
            FormPostazioniElaborazioneMultiplaLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                                    TipoLogElaborazioneMultiplaPostazioni.LOG_ELIMINAZIONE,
                                                                    ListaPostazioniDaLavorare)

            'Ridisegno la finestra
            CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick the visible columns through FormElencoGestioneColonne, which works
    ''' directly on this grid.
    ''' </summary>
    Private Sub MenuStripPostazioniColonneGestisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniColonneGestisci.Click

        Dim SwCambiamenti As Boolean
        Dim FormElencoGestioneColonne As New FormElencoGestioneColonne
        Dim i As Integer

        SwCambiamenti = FormElencoGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal,
                                                                    Me.TipoQuerySQL_internal, Me.GrigliaDatiVB)

        ' The column form changes the grid's Visible flags itself. Here each flag is copied back
        ' by column name into TabellaPostazioni_internal, so every grid column needs a matching
        ' entry there. The choice is then saved and the grid reloaded.
        If SwCambiamenti = True Then

            For i = 0 To GrigliaDatiVB.Columns.Count - 1

                TabellaPostazioni_internal.ColonnaPerNome(GrigliaDatiVB.Columns(i).Name).SwMostraColonna = GrigliaDatiVB.Columns(i).Visible

            Next i

            ' Saves the visible-column settings for the table; nothing is written when the dialog
            ' reports no changes.
            TabellaPostazioni_internal.ScriviChiaveMostraColonne("")

            CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

#End Region 'Menu Strip

#Region "Carica dati"

    ''' <summary>
    ''' Captions are set at load time, so they come from the resources of the UI culture active when
    ''' the form opens.
    ''' </summary>
    Private Sub FormElencoPostazioniEreditato350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Public, so it can be called again to refresh the captions after the form has loaded.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Resources.Elenco_postazioni

        MenuStripPostazioniProprietà.Text = My.Resources.Resources.Proprietà
        MenuStripPostazioniTrova.Text = My.Resources.Resources.Trova
        MenuStripPostazioniEsporta.Text = My.Resources.Resources.Esporta
        MenuStripPostazioniEsportaPostazione.Text = My.Resources.Resources.Postazione
        ' An ellipsis is appended to the "save as" and "send to" items in each of their three
        ' menus.
        MenuStripPostazioniEsportaPostazioneSalva.Text = My.Resources.Resources.Salva_come + " ..."
        MenuStripPostazioniEsportaPostazioneInviaA.Text = My.Resources.Resources.Invia_a + " ..."
        MenuStripPostazioniEsportaQuery.Text = My.Resources.Resources.Query
        MenuStripPostazioniEsportaQuerySalva.Text = My.Resources.Resources.Salva_come + " ..."
        MenuStripPostazioniEsportaQueryInviaA.Text = My.Resources.Resources.Invia_a + " ..."
        MenuStripPostazioniEstrai.Text = My.Resources.Resources.Estrai
        MenuStripPostazioniUnisciCon.Text = My.Resources.Resources.Unisci_con + " ..."
        MenuStripPostazioniAggiorna.Text = My.Resources.Resources.Aggiorna
        MenuStripPostazioniColonne.Text = My.Resources.Resources.Colonne
        MenuStripPostazioniColonneGestisci.Text = My.Resources.Resources.Gestisci
        MenuStripPostazioniColonneLayout.Text = My.Resources.Resources.Layout
        MenuStripPostazioniColonneLayoutSalva.Text = My.Resources.Resources.Salva_come + " ..."
        MenuStripPostazioniColonneLayoutApplica.Text = My.Resources.Resources.Applica_layout
        MenuStripPostazioniColonneLayoutElimina.Text = My.Resources.Resources.Elimina_layout
        MenuStripPostazioniTrasferisci.Text = My.Resources.Resources.Sposta

        ' The ticket and delete items are set last, separately from the export and column menus
        ' above.
        MenuStripPostazioniApriChiamata.Text = My.Resources.Resources.Apri_ticket

        MenuStripPostazioniElimina.Text = My.Resources.Resources.Elimina

    End Sub

#End Region 'Carica dati
End Class

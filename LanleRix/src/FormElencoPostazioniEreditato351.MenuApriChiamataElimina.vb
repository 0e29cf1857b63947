' Drives the context menu of the workstation list: opening tickets for the selected workstations,
' refreshing the list, deleting workstations, managing visible columns, and setting localized menu
' labels when the form loads. Every action reads the selected rows of GrigliaDatiVB, whose Tag
' each holds a PuntatoreOggettoPostazione carrying the workstation and organization SIDs. Ticket
' opening first checks the organization with LogiXSP_internal and counts tickets already open,
' then passes the collected SIDs to the new-ticket wizard. If the wizard leaves entries in
' ListaOEPBefore350, they are shown with FunzioniTabelle.ElencaChiamateAperte350. Deleting and
' column changes both finish by reloading the grid through CaricaTabellaPostazioniAsincrona.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Partial Public Class FormElencoPostazioniEreditato351
    Inherits LanleRix.FormElencoPostazioniEreditatoGenerico


#Region "Menu Apertura Ticket "
    ''' <summary>
    ''' Splits on the selection size: exactly one row follows the single-object path with position
    ''' lookup and asset display, more than one row follows the multi-object path, and an empty
    ''' selection matches neither branch, so the click does nothing.
    ''' </summary>
    Private Sub MenuStripPostazioniApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniApriChiamata.Click
        Dim FormCreaChiamata As New FormModificaChiamata350
        Dim FormNuovaChiamata As New FormWizardNuovaChiamata350
        ' Starts at Yes so the wizard opens unless a later check turns it to No or the user
        ' declines a prompt; in the multi-row path, finding no open tickets leaves this value
        ' untouched.
        Dim StatoChiusuraFormNuovaChiamata As System.Windows.Forms.DialogResult = DialogResult.Yes
        Dim PuntatoreOggettoPostazione As LanleRix.StoredProcedures.PuntatoreOggettoPostazione
        Dim SIDSelezionateOrganizzazione As Guid
        Dim SIDSelezionateEdificio As Guid
        Dim SIDSelezionatePiano As Guid
        Dim SIDSelezionateStanza As Guid
        Dim SIDSelezionateArmadio As Guid
        Dim NumeroTicketsAperti As Int32 = 0
        Dim TestoErrore As String = ""
        Dim PosizioneRigaSelezionata As Int32
        Dim TotaleRigheSelezionate As Int32
        Dim ElementiDiversiOrg As Boolean = False
        Dim SIDPrimaOrganizzazione As Guid
        ' Receives the SID of every selected workstation and is passed to the wizard in both
        ' paths, so the wizard always sees the whole selection even in the single-row case.
        Dim ListaOEPAfter350 As List(Of Guid) = New List(Of Guid)
        Dim tipo As LanleRix.StoredProcedures.TipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.POSTAZIONE

        Dim ListaOEPBefore350 As List(Of LanleRix.StoredProcedures.OggettoChiamata350) = New List(Of LanleRix.StoredProcedures.OggettoChiamata350)
        Dim SidOggettoUnivoco As Guid

        TotaleRigheSelezionate = GrigliaDatiVB.SelectedRows.Count


        ListaOEPAfter350.Clear()

        For PosizioneRigaSelezionata = 0 To TotaleRigheSelezionate - 1
            ' CType requires each row Tag to be a PuntatoreOggettoPostazione; any other type
            ' throws InvalidCastException, and a Tag of Nothing fails when SIDPostazione is read.
            PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(PosizioneRigaSelezionata).Tag, LanleRix.StoredProcedures.PuntatoreOggettoPostazione)
            ListaOEPAfter350.Add(PuntatoreOggettoPostazione.SIDPostazione)
        Next


        If TotaleRigheSelezionate = 1 Then
            PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoPostazione)
            '
            'Controllo la posizione dell'oggetto selezionato per fare in modo che almeno sia legato in modo biunivoco ad un piano
            '
            If ModuliComuni_internal.LeggiPosizionePostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoPostazione.SIDOrganizzazione, PuntatoreOggettoPostazione.SIDPostazione, SIDSelezionateEdificio, SIDSelezionatePiano, SIDSelezionateStanza, SIDSelezionateArmadio, SidOggettoUnivoco, TestoErrore) Then
                ' ''
                ' '' Controllo se l'oggetto è bloccato
                ' ''
                If LogiXSP_internal.InfoOrganizzazioneBloccata(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreOggettoPostazione.SIDOrganizzazione) = True Then
                    ' '' L'oggetto è bloccato
                    Exit Sub
                End If
                ' ''
                ' '' Controllo se l'organizzazione È sospesa
                ' ''
                LogiXSP_internal.InfoOrganizzazioneSospesa(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreOggettoPostazione.SIDOrganizzazione)
                '
                ' Controllo che le chiamate non risultino aperte
                '
                NumeroTicketsAperti = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreOggettoPostazione.SIDOrganizzazione, PuntatoreOggettoPostazione.SIDPostazione)

                ' -1 sets No, so neither the asset view nor the wizard opens; 0 proceeds without
                ' asking; a positive count asks the user. Any other negative value matches no case
                ' and leaves Yes in place.
                Select Case NumeroTicketsAperti
                    Case -1
                        StatoChiusuraFormNuovaChiamata = DialogResult.No
                    Case 0
                        StatoChiusuraFormNuovaChiamata = DialogResult.Yes
                    Case Is > 0
                        If NumeroTicketsAperti = 1 Then
                            ' MsgBox returns MsgBoxResult while the variable is a DialogResult;
                            ' the later comparison works because Yes has the value 6 in both
                            ' enums.
                            StatoChiusuraFormNuovaChiamata = MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Critical + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                        Else
                            ' Plural wording for counts above one: with 3 open tickets the message
                            ' reads the base text, then " 3 ", then the lower-cased Ticket_aperti
                            ' text, then "! " and the question.
                            StatoChiusuraFormNuovaChiamata = MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già + " " + CStr(NumeroTicketsAperti) + " " + My.Resources.Resources.Ticket_aperti.ToLower + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Critical + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                        End If
                End Select

                If StatoChiusuraFormNuovaChiamata = DialogResult.Yes Then
                    '
                    ' Utente ha scelto di procedere od in ogni caso non è stata riscontrata una chiamata aperta per l'oggetto
                    '
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                    PuntatoreAsset_internal.MostraPostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreOggettoPostazione.SIDOrganizzazione, SIDSelezionateEdificio, SIDSelezionatePiano, SIDSelezionateStanza, SIDSelezionateArmadio, SidOggettoUnivoco, PuntatoreOggettoPostazione.SIDPostazione)
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                    PuntatoreAsset_internal.Focus()
                    '
                    ' Visualizza la Form per la creazione di una pre-chiamata
                    '
                    FormNuovaChiamata.ShowDialogConDati(Me.NomeServer_internal, _
                                                Me.NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                Me.VersioneDataBase_internal, _
                                                PuntatoreOggettoPostazione.SIDOrganizzazione, _
                                                PuntatoreOggettoPostazione.SIDPostazione, _
                                                ListaOEPAfter350, _
                                                tipo, _
                                                ProgressBarCaricamentoDati_internal, _
                                                ListaOEPBefore350)
                    ' Runs only after the modal wizard has closed; the list is filled by the
                    ' wizard, and when it is empty nothing more is shown.
                    If ListaOEPBefore350.Count > 0 Then
                        FunzioniTabelle.ElencaChiamateAperte350(Me.NomeServer_internal, _
                                                Me.NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                Me.VersioneDataBase_internal, _
                              ListaOEPBefore350, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal)
                    End If
                End If
            Else
                ' Shows the message produced by the position lookup and leaves before any
                ' organization or ticket check runs.
                MsgBox(TestoErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Return
            End If
        ElseIf TotaleRigheSelezionate > 1 Then

            '
            ' Lavorare per cicli
            '
            PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoPostazione)
            ' Takes the first selected row's organization as the reference that every other row
            ' must match.
            SIDPrimaOrganizzazione = PuntatoreOggettoPostazione.SIDOrganizzazione

            For PosizioneRigaSelezionata = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(PosizioneRigaSelezionata).Tag, LanleRix.StoredProcedures.PuntatoreOggettoPostazione)
                ' Set only at index 0, so it always holds the same SID as SIDPrimaOrganizzazione,
                ' and it is the organization later passed to the wizard.
                If PosizioneRigaSelezionata = 0 Then SIDSelezionateOrganizzazione = PuntatoreOggettoPostazione.SIDOrganizzazione

                ' Example: with rows from organizations A, A and B, the third row sets the flag.
                ' The loop still visits every row, but one mismatch is enough to stop the
                ' operation.
                If SIDPrimaOrganizzazione <> PuntatoreOggettoPostazione.SIDOrganizzazione Then
                    ElementiDiversiOrg = True
                End If
            Next

            ' A mixed selection is rejected before any blocking check or ticket count reaches the
            ' database.
            If ElementiDiversiOrg Then
                MsgBox(My.Resources.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni + ". " + My.Resources.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione + ".", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Resources.Apertura_ticket)
                Exit Sub
            Else
                '
                ' Controllo se l'oggetto è bloccato
                '
                If LogiXSP_internal.InfoOrganizzazioneBloccata(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDPrimaOrganizzazione) Then
                    ' '' L'oggetto è bloccato
                    Exit Sub
                End If
                ' ''
                ' '' Controllo se l'organizzazione È sospesa
                ' ''
                LogiXSP_internal.InfoOrganizzazioneSospesa(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDPrimaOrganizzazione)
                '
                ' Controllo che le chiamate non risultino aperte
                '
                For PosizioneRigaSelezionata = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                    PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(PosizioneRigaSelezionata).Tag, LanleRix.StoredProcedures.PuntatoreOggettoPostazione)
                    NumeroTicketsAperti = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(Me.NomeServer_internal, Me.NomeDataBase_internal, PuntatoreOggettoPostazione.SIDOrganizzazione, PuntatoreOggettoPostazione.SIDPostazione)
                    ' Stops at the first object with open tickets and asks once for the whole
                    ' selection. A count of -1 does not stop the loop here, whereas in the
                    ' single-row path -1 blocks the wizard.
                    If NumeroTicketsAperti > 0 Then
                        StatoChiusuraFormNuovaChiamata = MsgBox(My.Resources.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti + "! " + My.Resources.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Apertura_ticket)
                        Exit For
                    End If
                Next

                ' Proceeds when no object had open tickets or the user answered Yes. Unlike the
                ' single-row path, no asset view is shown, and the wizard receives GUID_NULLO in
                ' place of one workstation SID, alongside the full SID list.
                If StatoChiusuraFormNuovaChiamata = DialogResult.Yes Then
                    '
                    ' Utente ha scelto di procedere od in ogni caso non è stata riscontrata una chiamata aperta per l'oggetto
                    '
                    '
                    ' Si continua la procedura con la chiamata subito apribile e poi uscire
                    '
                    FormNuovaChiamata.ShowDialogConDati(Me.NomeServer_internal, _
                                            Me.NomeDataBase_internal, _
                                            ConnectionTimeOut_internal, _
                                            Me.VersioneDataBase_internal, _
                                            SIDSelezionateOrganizzazione, _
                                            GUID_NULLO, _
                                            ListaOEPAfter350, _
                                            tipo, _
                                            ProgressBarCaricamentoDati_internal, _
                                            ListaOEPBefore350)
                    ' As in the single-row path, the list is filled by the wizard and is displayed
                    ' only when it has entries.
                    If ListaOEPBefore350.Count > 0 Then
                        FunzioniTabelle.ElencaChiamateAperte350(Me.NomeServer_internal, _
                                                Me.NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                Me.VersioneDataBase_internal, _
                              ListaOEPBefore350, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal)
                    End If

                End If
            End If
        End If
    End Sub
#End Region

#Region "Aggiorna"
    ''' <summary>
    ''' Reloads the grid through the same asynchronous loader used after deleting and after column
    ''' changes.
    ''' </summary>
    Private Sub MenuStripPostazioniAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniAggiorna.Click
        CaricaTabellaPostazioniAsincrona()
    End Sub
#End Region

#Region "Elimina"
    ''' <summary>
    ''' Builds the list of selected workstations, asks for confirmation with singular or plural
    ''' wording, and runs the deletion through the multi-item processing dialog with the deletion
    ''' log type.
    ''' </summary>
    Private Sub MenuStripPostazioniElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniElimina.Click
        Dim FormElabMultipla As New FormPostazioniElaborazioneMultiplaLog350
        Dim PuntatoreOggettoPostazione As LanleRix.StoredProcedures.PuntatoreOggettoPostazione
        Dim RispostaMsgBox As DialogResult
        Dim QtaOggetti As Int32
        Dim I As Int32
        ' Keyed by the SIDPostazione string; Add throws ArgumentException if two selected rows
        ' carry the same workstation SID.
        Dim ListaPostazioni As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoPostazione)

        QtaOggetti = GrigliaDatiVB.SelectedRows.Count
        ListaPostazioni.Clear()

        For I = 0 To QtaOggetti - 1
            PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(I).Tag, LanleRix.StoredProcedures.PuntatoreOggettoPostazione)
            ListaPostazioni.Add(PuntatoreOggettoPostazione.SIDPostazione.ToString, PuntatoreOggettoPostazione)
        Next

        ' The list is built before this check; with zero rows the loop above runs no iterations,
        ' so only the warning is shown.
        If QtaOggetti = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        Else

            ' Only the first sentence differs between one and many rows; the irreversibility
            ' warning and the confirmation question are shared.
            If QtaOggetti = 1 Then
                RispostaMsgBox = MsgBox(My.Resources.Resources.La_postazione_selezionata_sarà_eliminata + ". " + My.Resources.Resources.L_eliminazione_di_una_postazione_è_un_azione_irreversibile + ". " + My.Resources.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
            Else
                RispostaMsgBox = MsgBox(My.Resources.Resources.Tutte_le_postazioni_selezionate_saranno_eliminate + ". " + My.Resources.Resources.L_eliminazione_di_una_postazione_è_un_azione_irreversibile + ". " + My.Resources.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
            End If

            ' Any answer other than Yes leaves the grid and the data untouched.
            If RispostaMsgBox = DialogResult.Yes Then
                '
                ' Aggiorna le Postazioni selezionate
                '
                FormElabMultipla.ShowDialogConDati(Me.NomeServer_internal, _
                                                Me.NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                TipoLogElaborazioneMultiplaPostazioni.LOG_ELIMINAZIONE, _
                                                ListaPostazioni)

                ' Reloads once the processing dialog has closed, whatever that dialog did, so rows
                ' removed by the deletion disappear from the grid.
                CaricaTabellaPostazioniAsincrona()

            End If
        End If
    End Sub
#End Region
    '
#Region "Colonne"
    ''' <summary>
    ''' Opens the column manager for the grid. Only a True result copies the grid's column
    ''' visibility into TabellaPostazioni_internal and reloads.
    ''' </summary>
    Private Sub MenuStripPostazioniColonneGestisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniColonneGestisci.Click
        Dim FormGestioneColonne As New FormElencoGestioneColonne
        Dim I As Int32

        If FormGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) = True Then
            For I = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Matches grid columns to the table's column definitions by the grid column Name
                ' and copies each Visible flag into SwMostraColonna.
                TabellaPostazioni_internal.ColonnaPerNome(GrigliaDatiVB.Columns(I).Name).SwMostraColonna = GrigliaDatiVB.Columns(I).Visible
            Next
            ' Called with an empty string once every flag has been copied, so it works on the
            ' complete set of visibility values.
            TabellaPostazioni_internal.ScriviChiaveMostraColonne("")
            CaricaTabellaPostazioniAsincrona()
        End If
    End Sub
#End Region  ' Colonne

#Region "Load"

    ''' <summary>
    ''' Applies localized labels at load time through GlobalizzaControlli.
    ''' </summary>
    Private Sub FormElencoPostazioniEreditato350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Public, so it can be called again to refresh the texts. Every label comes from My.Resources,
    ''' so the shown language follows the resource culture in effect when this runs; the ellipsis
    ''' suffix marks items that open a further dialog.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Elenco_postazioni

        MenuStripPostazioniProprietà.Text = My.Resources.Resources.Proprietà

        MenuStripPostazioniTrova.Text = My.Resources.Resources.Trova

        MenuStripPostazioniEsporta.Text = My.Resources.Resources.Esporta
        MenuStripPostazioniEsportaPostazione.Text = My.Resources.Resources.Postazione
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
        MenuStripPostazioniTrasferisci.Text = My.Resources.Resources.Uscita

        MenuStripPostazioniApriChiamata.Text = My.Resources.Resources.Apri_ticket
        MenuStripPostazioniElimina.Text = My.Resources.Resources.Elimina


    End Sub
#End Region  ' Load

End Class

' Handles the context-menu commands of the enterprise-services list window: merging its rows with
' those of another open list into a new window, reloading, opening support tickets for the
' selected services, deleting them, and choosing which columns show. Each handler reads rows of
' GrigliaDatiVB, whose Tag holds a PuntatoreOggettoServizioEnterprise carrying the organization
' SID and the service SID. Each handler passes the form's connection settings (server, database,
' timeout) on to dialogs and stored-procedure helpers. After the delete and column dialogs
' succeed, the handlers call CaricaTabellaServiziEnterpriseAsincrona so the grid shows the change,
' and the Aggiorna handler calls it directly.
Imports LanleRix.Registry.OggettiModuloSimpleMDI
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms.FormModificaElenco350
Imports LanleRix.ModuliComuni

Imports LanleRix.Registry.OggettiModuloSimpleMDI.FunzioniPerProiezioni313

Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico

#Region " Proprietà "

#End Region

#Region " Menu "

#Region " Unisci "


    ''' <summary>
    ''' Builds a where clause that matches every row of this grid plus every row of one other MDI
    ''' child, then opens a new list window filtered by it. The other window is found by comparing
    ''' each child's handle with the value in sender's Tag, so the menu item that raises this must
    ''' carry that handle. Example: this grid has (O1,S1) and (O1,S2), and the other window has
    ''' (O2,S3). The result is " where (…O1… and …S1) or (…O1… and …S2) or (…O2… and …S3)". If no
    ''' window matches, only this grid's rows are used.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(sender As Object, e As EventArgs)

        Dim PuntatoreOggettoServizioEnterprise As PuntatoreOggettoServizioEnterprise

        Dim i As Integer

        ' Starts empty so the second loop can tell whether a where clause has already been opened.
        Dim StringaUnioneSQL As String = ""

        ' The new window is an instance of this same form class, so it offers the same menu
        ' commands.
        Dim NuovaFinestraElenco As New FormElencoServiziEnterpriseEreditato350

        ' Making it an MDI child lets it appear among MdiChildren, which a later merge from that
        ' window relies on.
        NuovaFinestraElenco.MdiParent = FinestraMDIMain_global

        ' Loops over all rows, not just the selected ones, so the whole visible list takes part in
        ' the merge.
        For i = 0 To GrigliaDatiVB.Rows.Count - 1
            ' Prende il puntatore
            PuntatoreOggettoServizioEnterprise = GrigliaDatiVB.Rows(i).Tag
            ' The first row opens the clause with "where (" and each later row adds an "or ("
            ' group. Each group pairs the organization SID with the service SID, because a service
            ' is identified by both together.
            If i = 0 Then
                ' Comporrà la query
                ' ******************************************************************************************
                ' *         where (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '123'
                ' *                and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '123)
                ' ******************************************************************************************
                StringaUnioneSQL = " where (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + PuntatoreOggettoServizioEnterprise.SIDOrganizzazione.ToString + "'"
                ' The closing parenthesis ends the group so that the "and" binds inside it and the
                ' "or" joins whole groups.
                StringaUnioneSQL += "         and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" + PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise.ToString + "'" + ")"
            Else
                ' Comporrà la query
                ' ******************************************************************************************
                ' *       or (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '123'
                ' *               and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '123)
                ' ******************************************************************************************
                StringaUnioneSQL += " or (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + PuntatoreOggettoServizioEnterprise.SIDOrganizzazione.ToString + "'"
                ' The spacing inside the literal only affects how the SQL text reads, not how it
                ' runs.
                StringaUnioneSQL += "       and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" + PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise.ToString + "'" + ")"
            End If
        Next

        ' Imposta stringa di join, from e where
        ' per il nuovo elenco 
        Dim f As FormMDIChildGenerico
        ' Holds each child's window handle while searching for the window named by sender's Tag.
        Dim handlefinestra As IntPtr

        ' Controlla tutte le finestre aperte
        For Each f In FinestraMDIMain_global.MdiChildren
            ' Reading Handle creates the window's handle if it does not exist yet, but MDI
            ' children that are shown already have one.
            handlefinestra = f.Handle
            ' sender is typed Object, so .tag is resolved at run time and must hold a value that
            ' converts to IntPtr. The comparison is by handle value, so exactly the window whose
            ' handle was stored in the menu item contributes rows.
            If handlefinestra = CType(sender.tag, IntPtr) Then
                ' Cicla tutte le righe
                For i = 0 To f.GrigliaDatiVB.Rows.Count - 1
                    ' Prende il puntatore
                    PuntatoreOggettoServizioEnterprise = f.GrigliaDatiVB.Rows(i).Tag
                    ' Comporrà la query
                    ' ******************************************************************************************
                    ' *       or (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '123'
                    ' *               and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '123)
                    ' ******************************************************************************************
                    StringaUnioneSQL += If(StringaUnioneSQL = "", " where (", " or (") + "SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + PuntatoreOggettoServizioEnterprise.SIDOrganizzazione.ToString + "'"
                    ' These terms begin with "or" and extend the where clause opened by the first
                    ' loop over this grid; when that grid has no rows, the first term opens it.
                    StringaUnioneSQL += "       and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" + PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise.ToString + "'" + ")"
                Next
            End If
        Next

        ' The new window reuses this form's FROM and JOIN strings, with the merged where clause
        ' added. Its title is the list title followed by the lower-cased "union" resource in
        ' parentheses. Loading only starts when ShowNoDialogConDati returns True.
        If NuovaFinestraElenco.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, False,
                                                    StringaFromSQL_internal, StringaJoinSQL_internal, StringaUnioneSQL,
                                                    ProgressBarCaricamentoDati_internal, My.Resources.Elenco_servizi_enterprise + " (" + My.Resources.Unione.ToLower + ")",
                                                    PuntatoreStruttura_internal, False) Then
            ' Lets pending window messages run so the new window can paint before the asynchronous
            ' load starts.
            Application.DoEvents()
            ' The load runs on the new window's own grid, using the filter it was just given.
            NuovaFinestraElenco.CaricaTabellaServiziEnterpriseAsincrona()
            ' Moves the focus to the merged list so the user sees it in front of this one.
            NuovaFinestraElenco.Focus()
        End If

    End Sub

#End Region

#Region " Aggiorna "

    ''' <summary>
    ''' Rebuilds the grid from the database using the form's current query settings.
    ''' </summary>
    Private Sub MenuStripServiziEnterpriseAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripServiziEnterpriseAggiorna.Click

        CaricaTabellaServiziEnterpriseAsincrona()

    End Sub

#End Region

#Region " Apri chiamata "

    ''' <summary>
    ''' Opens tickets for the selected services. With one row selected, it checks the service's
    ''' position, that the organization is not blocked, and whether tickets are already open, then
    ''' shows the service in the structure view and runs the new-ticket wizard. With several rows
    ''' selected, they must all belong to one organization, and the wizard gets the whole SID list.
    ''' With no selection, neither branch runs and nothing happens. Any tickets the wizard creates
    ''' come back in ListaChiamateAperte and are then listed.
    ''' </summary>
    Private Sub MenuStripServiziEnterpriseApriChiamata_Click(sender As Object, e As EventArgs) Handles MenuStripServiziEnterpriseApriChiamata.Click

        ' ***************************************************************************
        ' Istanzia il form di modifica
        ' ***************************************************************************
        ' viene istanziato poichè vengono usate alcune 
        ' funzioni agnostiche sugli elementi della interfaccia grafica,
        ' rendendole accessibili anche se il form non e mai caricato.
        ' ***************************************************************************
        Dim FinestraModificaChiamata As New FormModificaChiamata350

        ' ***************************************************************************
        ' Istanzia il wizard di creazione del ticket
        ' ***************************************************************************
        Dim NuovaChiamata As New FormWizardNuovaChiamata350

        ' Assume una nuova chiamata
        Dim Messaggio As DialogResult = DialogResult.Yes

        ' Reused for the row currently being read in each loop below.
        Dim PuntatoreOggettoServizioEnterprise As PuntatoreOggettoServizioEnterprise


        ' ***************************************************************************
        ' Variabili di stato
        ' ***************************************************************************
        Dim PosizioneServizioEnterprise As Guid
        ' Only assigned in the multi-row branch, from the first selected row; the wizard then
        ' receives it as the organization.
        Dim SIDOrganizzazione As Guid

        ' Messaggio Che indica la posizione del servizio enterprise
        Dim MessaggioPosizione As String = ""

        ' Numero di chiamate aperte
        Dim NumeroChiamateAperte As Integer = 0

        ' Indici di ciclo
        Dim X As Integer
        ' Holds the number of selected rows; the branch taken below depends on whether it is 1 or
        ' more than 1.
        Dim Y As Integer

        ' Set to True as soon as any selected row has an organization different from the first
        ' row's.
        Dim MultiOrganizzazione As Boolean = False

        ' SID dell organizzazione
        Dim SIDOrganizzazione0 As Guid

        ' Array dei servizi enterprise selezionati
        ' in caso di multi apertura
        Dim ArraySIDServiziEnterprise As New List(Of Guid)

        ' Metodo di creazione della chiamata
        Dim MetodoCreazioneChiamata As TipoOggettoChiamata
        ' Tells the wizard that the ticket is being raised against enterprise services, not some
        ' other kind of object.
        MetodoCreazioneChiamata = TipoOggettoChiamata.SERVIZIO_ENTERPRISE

        ' Contiene i ticket aperti, se non ne viene aperto neanche uno
        ' ritorna una lista vuota
        Dim ListaChiamateAperte As New List(Of StoredProcedures.OggettoChiamata350)

        ' ***************************************************************************
        ' Raccoglie i SID dei servizi enterprise selezionati
        ' ***************************************************************************

        Y = GrigliaDatiVB.SelectedRows.Count
        ' The list is new and already empty, so clearing it has no effect here.
        ArraySIDServiziEnterprise.Clear()
        ' Collects every selected service SID. Both branches pass this list to the wizard, even
        ' when only one row is selected.
        For X = 0 To Y - 1
            ' The Tag must hold a PuntatoreOggettoServizioEnterprise, or CType raises an exception
            ' here.
            PuntatoreOggettoServizioEnterprise = CType(GrigliaDatiVB.SelectedRows(X).Tag, PuntatoreOggettoServizioEnterprise)
            ' Selection order is kept, so the wizard receives the SIDs in the order SelectedRows
            ' returns them.
            ArraySIDServiziEnterprise.Add(PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise)
        Next


        ' ***************************************************************************
        ' Caso di apertura ticket per il server singolo
        ' ***************************************************************************
        If Y = 1 Then
            ' effettua apertura
            ' Prepara i dati per aprire la chiamata

            ' Ottiene il puntatore
            PuntatoreOggettoServizioEnterprise = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoServizioEnterprise)


            ' ***************************************************************************
            ' Ottengo le coordinate del servizio enterprise
            ' ***************************************************************************
            If ModuliComuni_internal.LeggiPosizioneServizioEnterprise(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        ConnectionTimeOut_internal,
                        PuntatoreOggettoServizioEnterprise.SIDOrganizzazione,
                        PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise,
                        PosizioneServizioEnterprise,
                        MessaggioPosizione) Then

                ' ******************************************************************************************
                ' Controlla se l'organizzazione non è bloccata
                ' ******************************************************************************************
                If Not LogiXSP_internal.InfoOrganizzazioneBloccata(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        PuntatoreOggettoServizioEnterprise.SIDOrganizzazione
                        ) Then

                    ' ******************************************************************************************
                    ' Controlla se l'organizzazione non è sospesa
                    ' ******************************************************************************************

                    LogiXSP_internal.InfoOrganizzazioneSospesa(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        PuntatoreOggettoServizioEnterprise.SIDOrganizzazione
                        )


                    ' ********************************************************************************************
                    ' Conta le chiamate aperte sull'oggetto selezionato
                    ' ********************************************************************************************
                    NumeroChiamateAperte = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        PuntatoreOggettoServizioEnterprise.SIDOrganizzazione, PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise)

                    ' The helper's count decides the default answer. With -1 the answer becomes
                    ' No, so the flow ends silently. With 0 it goes ahead without asking. With a
                    ' positive count the user must confirm.
                    Select Case NumeroChiamateAperte
                        ' A result of -1 means the query failed, so no ticket is opened and the
                        ' user is not asked.
                        Case -1
                            ' -1 'Errore sulla query
                            Messaggio = DialogResult.No
                        ' No open tickets, so the answer stays Yes and the wizard opens without a
                        ' prompt.
                        Case 0
                            Messaggio = DialogResult.Yes
                        ' A single ticket gets its own wording, while higher counts include the
                        ' number in the message.
                        Case Is > 0
                            ' > 0 'Chiamate multiple
                            If NumeroChiamateAperte = 1 Then
                                ' 1 'Una sola chiamata
                                Messaggio = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto + "! " +
                                                   My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo,
                                                   My.Resources.Attenzione)
                            Else
                                ' MsgBox returns MsgBoxResult, and its Yes value equals
                                ' DialogResult.Yes, so the comparison below still works after the
                                ' assignment.
                                Messaggio = MsgBox(My.Resources.L_oggetto_selezionato_ha_già + " " + NumeroChiamateAperte.ToString + " " + My.Resources.Ticket_aperti.ToLower + "! " +
                                                   My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                            End If
                    End Select
                    ' Controlla se l'utente vuole procedere
                    If Messaggio = DialogResult.Yes Then
                        ' Mostra l'oggetto nella struttura
                        ' e mette il focus sul modulo struttura
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        ' Selects the service in the structure view, using the position that
                        ' LeggiPosizioneServizioEnterprise returned above. The wait cursor covers
                        ' only this lookup.
                        PuntatoreStruttura_internal.MostraServizioEnterprise(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        PuntatoreOggettoServizioEnterprise.SIDOrganizzazione,
                        PosizioneServizioEnterprise,
                        PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise)
                        ' Restores the cursor before the modal wizard opens, so the wizard does
                        ' not inherit the wait cursor.
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

                        ' Moves the focus to the structure view so that, once the wizard closes,
                        ' the user is on the selected service.
                        PuntatoreStruttura_internal.Focus()


                        ' *********************************************************************
                        ' *********************************************************************
                        '      Mostra la finestra di creazione chiamata
                        ' *********************************************************************
                        ' *********************************************************************

                        ' Imposta e  visualizza il dialogo
                        NuovaChiamata.ShowDialogConDati(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        ConnectionTimeOut_internal,
                        VersioneDataBase_internal,
                        PuntatoreOggettoServizioEnterprise.SIDOrganizzazione,
                        PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise,
                        ArraySIDServiziEnterprise,
                        MetodoCreazioneChiamata,
                        ProgressBarCaricamentoDati_internal,
                        ListaChiamateAperte)

                        ' Verifica se ha aperto almeno una chiamata
                        If ListaChiamateAperte.Count > 0 Then

                            ' Lista oggetti sui quali mostrare
                            ' le chiamate
                            FunzioniTabelle.ElencaChiamateAperte350(
                                NomeServer_internal,
                                NomeDataBase_internal,
                                ConnectionTimeOut_internal,
                                VersioneDataBase_internal,
                                ListaChiamateAperte,
                                ProgressBarCaricamentoDati_internal,
                                PuntatoreStruttura_internal)
                        End If

                    End If
                End If
            Else
                ' *********************************************************************
                '      Mostra a video la posizione dell'oggetto
                ' *********************************************************************
                MsgBox(MessaggioPosizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ' Stops here when the position cannot be read, after showing the helper's own
                ' explanation.
                Exit Sub
            End If
        ElseIf Y > 1 Then

            ' ***************************************************************************
            ' apertura multipla 
            ' ***************************************************************************

            ' Organizzazione della prima riga selezionata
            PuntatoreOggettoServizioEnterprise = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoServizioEnterprise)
            ' Every other selected row is compared with this reference organization.
            SIDOrganizzazione0 = PuntatoreOggettoServizioEnterprise.SIDOrganizzazione

            ' Cicla le righe selezionate e verifica che appartengano alla stessa organizzazione
            For X = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ' Prende il puntatore
                PuntatoreOggettoServizioEnterprise = CType(GrigliaDatiVB.SelectedRows(X).Tag, PuntatoreOggettoServizioEnterprise)
                ' Sets SIDOrganizzazione from the first row, so it holds the same value as
                ' SIDOrganizzazione0 whenever all rows share one organization.
                If X = 0 Then
                    SIDOrganizzazione = PuntatoreOggettoServizioEnterprise.SIDOrganizzazione
                End If
                ' One mismatch is enough to reject the request, but the loop still visits every
                ' row.
                If SIDOrganizzazione0 <> PuntatoreOggettoServizioEnterprise.SIDOrganizzazione Then
                    MultiOrganizzazione = True
                End If
            Next


            ' Tickets for several services can only be opened within one organization, so a mixed
            ' selection stops with an error and no wizard.
            If MultiOrganizzazione Then
                ' Or-ing Critical with OkOnly gives the same flags as Critical alone, since OkOnly
                ' is zero.
                MsgBox(My.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni + ". " +
                       My.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione + ".",
                       MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                       My.Resources.Apertura_ticket)

            Else

                ' *************************************************************************************
                ' L'organizzazione è la stessa
                ' *************************************************************************************

                ' *************************************************************************************
                ' Controlla se l'organizzazione non è bloccata
                ' *************************************************************************************
                If Not LogiXSP_internal.InfoOrganizzazioneBloccata(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        SIDOrganizzazione0) Then

                    ' ******************************************************************************************
                    ' Controlla se l'organizzazione non è sospesa
                    ' ******************************************************************************************

                    LogiXSP_internal.InfoOrganizzazioneSospesa(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        SIDOrganizzazione0)

                    ' ***************************************************************************
                    ' Controlla ogni singolo oggetto selezionato
                    ' ***************************************************************************

                    For X = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                        ' Ottiene il puntatore
                        PuntatoreOggettoServizioEnterprise = CType(GrigliaDatiVB.SelectedRows(X).Tag, PuntatoreOggettoServizioEnterprise)

                        ' ********************************************************************************************
                        ' Conta le chiamate aperte sull'oggetto selezionato
                        ' ********************************************************************************************
                        NumeroChiamateAperte = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        PuntatoreOggettoServizioEnterprise.SIDOrganizzazione, PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise)

                        ' Only a positive count triggers the prompt. Messaggio keeps its initial
                        ' Yes when no selected service has open tickets, so the wizard opens
                        ' without asking.
                        If NumeroChiamateAperte > 0 Then
                            ' The first service with open tickets triggers one shared question,
                            ' and Exit For skips counting the rest, so the user is asked at most
                            ' once.
                            Messaggio = MsgBox(My.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti + "! " +
                                           My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Apertura_ticket)
                            ' Esce dal ciclo for
                            Exit For
                        End If
                    Next

                    ' Controlla se l'utente vuole procedere
                    If Messaggio = DialogResult.Yes Then
                        ' *********************************************************************
                        ' *********************************************************************
                        '      Mostra la finestra di creazione chiamata
                        ' *********************************************************************
                        ' *********************************************************************
                        ' Imposta e  visualizza il dialogo
                        NuovaChiamata.ShowDialogConDati(
                        NomeServer_internal,
                        NomeDataBase_internal,
                        ConnectionTimeOut_internal,
                        VersioneDataBase_internal,
                        SIDOrganizzazione,
                        ModuloInizio.GUID_NULLO,
                        ArraySIDServiziEnterprise,
                        MetodoCreazioneChiamata,
                        ProgressBarCaricamentoDati_internal,
                        ListaChiamateAperte)

                        ' Verifica se ha aperto almeno una chiamata
                        If ListaChiamateAperte.Count > 0 Then

                            ' Lista oggetti sui quali mostrare
                            ' le chiamate
                            FunzioniTabelle.ElencaChiamateAperte350(
                                NomeServer_internal,
                                NomeDataBase_internal,
                                ConnectionTimeOut_internal,
                                VersioneDataBase_internal,
                                ListaChiamateAperte,
                                ProgressBarCaricamentoDati_internal,
                                PuntatoreStruttura_internal)
                        End If
                    End If
                End If

            End If

        End If

    End Sub

#End Region

#Region " Elimina "

    ''' <summary>
    ''' Deletes the selected enterprise services after confirmation. The deletion itself runs in the
    ''' multi-item log dialog, and the grid is reloaded afterwards. With nothing selected, it shows
    ''' an error and returns before asking anything.
    ''' </summary>
    Private Sub MenuStripServiziEnterpriseElimina_Click(sender As Object, e As EventArgs) Handles MenuStripServiziEnterpriseElimina.Click

        Dim PuntatoreOggettoServizioEnterprise As PuntatoreOggettoServizioEnterprise
        ' Shown modally only when the user confirms; it performs and logs the deletions for the
        ' list it receives.
        Dim FinestraElaborazioneMultiplaServiziEnterprise As New FormServiziEnterpriseElaborazioneMultiplaLog350
        ' Every path that reaches the check below assigns it first, because the zero-selection
        ' case exits early.
        Dim MessaggioEliminazione As DialogResult

        Dim I As Integer
        ' The count of selected rows; it chooses between the error, the singular prompt and the
        ' plural prompt.
        Dim Conteggio As Integer
        ' Keyed by the service SID text, so the dialog receives the services in key order, not in
        ' selection order.
        Dim ListaPuntatoriOggettoServizioEnterprise As New SortedList(Of String, PuntatoreOggettoServizioEnterprise)

        ' Raccoglie i puntatori dei servizi enterprise selezionati
        Conteggio = GrigliaDatiVB.SelectedRows.Count
        ' The list is new and already empty, so clearing it has no effect here.
        ListaPuntatoriOggettoServizioEnterprise.Clear()
        ' Collects the selected services before any dialog opens, so later changes to the grid
        ' cannot change what gets deleted.
        For I = 0 To Conteggio - 1
            ' Ottiene il puntatore
            PuntatoreOggettoServizioEnterprise = CType(GrigliaDatiVB.SelectedRows(I).Tag, PuntatoreOggettoServizioEnterprise)
            ' SortedList.Add raises an ArgumentException if the key is already present, so each
            ' selected row must carry a distinct service SID.
            ListaPuntatoriOggettoServizioEnterprise.Add(PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise.ToString, PuntatoreOggettoServizioEnterprise)
        Next


        ' Only the wording of the confirmation changes with the count; the deletion path
        ' afterwards is the same for one or many services.
        Select Case Conteggio
            Case 0
                ' ******************************************************
                ' Nessuna voce è stata selezionata
                ' ******************************************************
                MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ' Returns before any dialog or reload when nothing is selected.
                Exit Sub
            Case 1
                ' Both messages warn that deletion cannot be undone and ask for confirmation with
                ' Yes and No buttons.
                MessaggioEliminazione = MsgBox(My.Resources.Il_servizio_enterprise_selezionato_sarà_eliminato + ". " +
                                               My.Resources.L_eliminazione_di_un_servizio_enterprise_è_un_azione_irreversibile + ". " +
                                               My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)

            Case Else
                MessaggioEliminazione = MsgBox(My.Resources.Tutti_i_servizi_enterprise_selezionati_saranno_eliminati + ". " +
                                               My.Resources.L_eliminazione_di_un_servizio_enterprise_è_un_azione_irreversibile + ". " +
                                               My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End Select

        ' Any answer other than Yes leaves the data and the grid as they are.
        If MessaggioEliminazione = DialogResult.Yes Then
            ' LOG_ELIMINAZIONE selects the deletion mode of the shared multi-item processing
            ' dialog, which receives every collected pointer.
            FinestraElaborazioneMultiplaServiziEnterprise.ShowDialogConDati(
                NomeServer_internal,
                NomeDataBase_internal,
                ConnectionTimeOut_internal,
                TipoLogElaborazioneMultiplaServiziEnterprise.LOG_ELIMINAZIONE,
                ListaPuntatoriOggettoServizioEnterprise)

            ' Rielenca i servizi enterprise
            CaricaTabellaServiziEnterpriseAsincrona()
        End If

    End Sub


#End Region

#Region " Colonne "

    ''' <summary>
    ''' Lets the user show or hide grid columns, then stores each column's visibility in the table
    ''' descriptor, saves it, and reloads the list. Nothing is stored or reloaded when the dialog
    ''' returns False.
    ''' </summary>
    Private Sub MenuStripServiziEnterpriseColonneGestisci_Click(sender As Object, e As EventArgs) Handles MenuStripServiziEnterpriseColonneGestisci.Click

        Dim FinestraGestioneColonne As New FormElencoGestioneColonne
        Dim Esito As Boolean
        Dim I As Integer

        ' The dialog works directly on GrigliaDatiVB, so the columns' Visible flags already
        ' reflect the user's choice when it returns.
        Esito = FinestraGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB)

        ' The dialog's True result is the only signal that the visibility flags should be stored.
        If Esito Then
            ' Imposta gli stati delle colonne
            For I = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Each grid column is looked up by its Name in the table descriptor, so grid
                ' column names must match the names the descriptor knows.
                TabellaServiziEnterprise_internal.ColonnaPerNome(GrigliaDatiVB.Columns(I).Name).SwMostraColonna =
                                                                GrigliaDatiVB.Columns(I).Visible
            Next
            ' Salva su database
            TabellaServiziEnterprise_internal.ScriviChiaveMostraColonne("")
            ' Reloads the grid from the database so the list is rebuilt with the saved column
            ' settings.
            CaricaTabellaServiziEnterpriseAsincrona()

        End If


    End Sub

#End Region

#End Region

End Class

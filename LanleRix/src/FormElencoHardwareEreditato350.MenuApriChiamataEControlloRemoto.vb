' Adds the context-menu handlers of the hardware list form, each working on the rows selected in
' GrigliaDatiVB, whose Tag holds a PuntatoreOggettoHardware with SIDOrganizzazione and
' SIDHardware. The handlers open tickets for one or several objects, delete selected objects
' through a logging dialog, and choose which columns are shown. They also launch remote
' connections (Telnet, HTTP, HTTPS, FTP, PING and fifteen configurable slots) and open a second
' list of the hardware registered as accessories of the selected model. Every database-touching
' call receives the form's NomeServer_internal, NomeDataBase_internal and timeout fields. The
' delete and column handlers reload the grid with CaricaTabellaHardwareAsincrona once their dialog
' has run.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.DBM
Imports LanleRix.Struttura

Imports System.Data
Imports System.Data.SqlClient


Imports LanleRix.ModuliStampa

Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Opens tickets for the selection and branches on the number of selected rows. With one row,
    ''' it checks that the object's position can be read and that its organization is not blocked,
    ''' then warns about tickets already open. It shows the object in PuntatoreAsset_internal, reads
    ''' the owning organization and opens the wizard. With several rows, all of them must share one
    ''' organization, and a single warning covers any open tickets. In both paths, records the
    ''' wizard adds to ListaRecordChiamateAperte are passed on to ElencaChiamateAperte350.
    ''' </summary>
    Private Sub MenuStripHardwareApriChiamata_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareApriChiamata.Click
        ' Stays GUID_NULLO unless the single-object path replaces it with the owner read by
        ' LeggiProprietarioOggetto; the multi-object path passes GUID_NULLO to the wizard
        ' directly.
        Dim SIDOrganizzazioneCorrente As System.Guid = LanleRix.ModuloInizio.GUID_NULLO

        ' One wizard instance serves both branches and is shown modally through ShowDialogConDati,
        ' so the call blocks until the user closes it.
        Dim FormDettaglioOggettoHardware As FormWizardNuovaChiamata350 = New FormWizardNuovaChiamata350()

        ' The Yes default is what lets the wizard open when nothing reassigns it. In the
        ' multi-object path this happens when no selected object has open tickets. In the single
        ' path it happens when the count matches no Case, for example -2.
        Dim MessaggioAvviso As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Yes
        ' These six SIDs are handed to LeggiPosizioneOggettoHardware. The same variables are then
        ' passed on to MostraHardware, so the two calls must stay in this order.
        Dim SIDTipoHardware As System.Guid
        Dim SIDProduttoreHardware As System.Guid
        Dim SIDModelloHardware As System.Guid
        Dim SIDTipoHost As System.Guid
        Dim SIDSistemaOperativo As System.Guid
        Dim SIDVersioneSistemaOperativo As System.Guid

        ' Passed to LeggiPosizioneOggettoHardware together with the SIDs. When that call returns
        ' False, its content becomes the text of the error box.
        Dim StringaHardware As String = ""

        ' Holds the result of ContaChiamateGiàApertePerOggetto; the code treats -1, 0 and positive
        ' values differently.
        Dim contaChiamateGiàAperteOggetto As Integer = 0

        Dim IndiceRiga As Integer
        Dim NumeroOggettiHardwareSelezionati As Integer
        ' The flag has two meanings. In the single path it holds the result of the position
        ' lookup. In the multi path it is set to True when the selected rows belong to more than
        ' one organization.
        Dim OggettoImpostatoInCanaleIT As Boolean = False

        ' Filled with the SIDHardware of every selected row and passed whole to the wizard, so in
        ' the single path it holds exactly one SID.
        Dim ElencoSIDHardware As System.Collections.Generic.List(Of System.Guid) = _
            New Generic.List(Of System.Guid)

        ' The wizard is always opened in hardware-object mode from this form.
        Dim TipoOggettoChiamataApertura As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_HARDWARE

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        ' Passed to the wizard, which can add records to it because a List is a reference type.
        ' Afterwards a Count above zero means at least one ticket was opened.
        Dim ListaRecordChiamateAperte As New Collections.Generic.List( _
            Of StoredProcedures.OggettoChiamata350)

        ' The SID list is built before the count is tested. On an empty selection the loop runs
        ' zero times and the list stays empty.
        NumeroOggettiHardwareSelezionati = GrigliaDatiVB.SelectedRows.Count
        ElencoSIDHardware.Clear()

        For IndiceRiga = 0 To NumeroOggettiHardwareSelezionati - 1
            ' Every selected row must carry a PuntatoreOggettoHardware in its Tag; CType raises an
            ' exception for any other object type.
            PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(IndiceRiga).Tag, PuntatoreOggettoHardware)
            ElencoSIDHardware.Add(PuntatoreOggettoHardware.SIDHardware)
        Next


        ' With nothing selected the handler only reports it and stops; no database call is made.
        If NumeroOggettiHardwareSelezionati = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Exit Sub

        ElseIf NumeroOggettiHardwareSelezionati = 1 Then
            ' Single-object path: re-reads row 0, which is the only selected row.
            PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

            '=========================================================================
            ' Verifica che l'oggetto sia impostato in Canale IT e trova SIDOrganizzazione
            OggettoImpostatoInCanaleIT = _
                ModuliComuni_internal.LeggiPosizioneOggettoHardware( _
                        NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                            PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware, _
                                SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, _
                                    SIDTipoHost, SIDSistemaOperativo, SIDVersioneSistemaOperativo, _
                                        StringaHardware)

            '=========================================================================
            If OggettoImpostatoInCanaleIT Then

                ' When the organization is reported as blocked, this handler does nothing further
                ' for the object and shows no message of its own.
                If Not LogiXSP_internal.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware.SIDOrganizzazione) Then

                    ' Called for its own effect only. Its result is not tested, so the flow
                    ' continues whatever it reports.
                    LogiXSP_internal.InfoOrganizzazioneSospesa( _
                                        NomeServer_internal, NomeDataBase_internal, _
                                            PuntatoreOggettoHardware.SIDOrganizzazione)

                    '---------------------------------------------------------------------------------------------
                    ' Verifica se per l'oggetto è già aperto uno o più ticket
                    contaChiamateGiàAperteOggetto = _
                        LogiXSP_internal.ContaChiamateGiàApertePerOggetto( _
                                                NomeServer_internal, NomeDataBase_internal, _
                                                PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                PuntatoreOggettoHardware.SIDHardware)

                    ' The count decides the warning. -1 sets No, so the wizard is skipped without
                    ' a prompt. 0 keeps Yes. A positive count asks the user. Any other negative
                    ' value matches no Case and leaves the Yes default in place.
                    Select Case contaChiamateGiàAperteOggetto
                        Case -1
                            MessaggioAvviso = System.Windows.Forms.DialogResult.No

                        Case 0
                            MessaggioAvviso = System.Windows.Forms.DialogResult.Yes

                        Case Is > 0
                            ' One open ticket gets its own singular wording; only counts of two or
                            ' more need the number spliced into the text.
                            If contaChiamateGiàAperteOggetto = 1 Then
                                MessaggioAvviso = CType(MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto & "! " & _
                                                          My.Resources.Resources.Vuoi_procedere_ugualmente, _
                                                              MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                                              My.Resources.Resources.Attenzione), System.Windows.Forms.DialogResult)
                            Else
                                ' For a count of 3, the text becomes the "already has" resource, a
                                ' space, 3, a space, the lower-cased "open tickets" resource, then
                                ' "! " and the "proceed anyway" question. The answer becomes
                                ' MessaggioAvviso.
                                MessaggioAvviso = CType(MsgBox(My.Resources.Resources.L_oggetto_selezionato_ha_già & " " & contaChiamateGiàAperteOggetto & " " & My.Resources.Resources.Ticket_aperti.ToLower & "! " & _
                                                          My.Resources.Resources.Vuoi_procedere_ugualmente, _
                                                              MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                                              My.Resources.Resources.Attenzione), System.Windows.Forms.DialogResult)
                            End If

                    End Select
                    '---------------------------------------------------------------------------------------------

                    If MessaggioAvviso = System.Windows.Forms.DialogResult.Yes Then
                        ' Imposta il cursore a clessidra
                        ModuloInizio.FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

                        '   Richiama da Canale IT l'oggetto hardware prescelto 
                        PuntatoreAsset_internal.MostraHardware( _
                            NomeServer_internal, NomeDataBase_internal, _
                                PuntatoreOggettoHardware.SIDOrganizzazione, _
                                    SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, _
                                          SIDTipoHost, SIDSistemaOperativo, SIDVersioneSistemaOperativo, _
                                              PuntatoreOggettoHardware.SIDHardware)

                        ' Reimposta il cursore a freccia
                        ModuloInizio.FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

                        ' Casts the asset view to Control to give it focus, so the hardware just
                        ' loaded by MostraHardware is the active view when the modal wizard opens.
                        CType(PuntatoreAsset_internal, System.Windows.Forms.Control).Focus()

                        ' Legge il SID dell'operatore proprietario dell'oggetto hardware
                        SIDOrganizzazioneCorrente = _
                            ModuliComuni_internal.LeggiProprietarioOggetto( _
                                    NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                    PuntatoreOggettoHardware.SIDOrganizzazione, _
                                    TipoOggettoChiamata.OGGETTO_HARDWARE, PuntatoreOggettoHardware.SIDHardware)

                        '   richiama quindi il form wizard contestualizzato per l'oggetto hardware
                        FormDettaglioOggettoHardware.ShowDialogConDati( _
                                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                PuntatoreOggettoHardware.SIDOrganizzazione, SIDOrganizzazioneCorrente, _
                                    ElencoSIDHardware, TipoOggettoChiamataApertura, ProgressBarCaricamentoDati_internal, ListaRecordChiamateAperte)

                        ' Controlla se è stata aperta una o più chiamate
                        '   se si, stampa il ticket e aggiorna la tabella delle chiamate aperte
                        If ListaRecordChiamateAperte.Count > 0 Then
                            ' Called only when the wizard returned at least one record; the list
                            ' and the asset view are passed so the newly opened calls can be
                            ' shown.
                            ElencaChiamateAperte350( _
                                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                    ListaRecordChiamateAperte, ProgressBarCaricamentoDati_internal, _
                                        PuntatoreAsset_internal)
                        End If
                    End If

                End If

            Else
                ' A False result from LeggiPosizioneOggettoHardware means the object cannot be
                ' ticketed; StringaHardware, as filled by that call, is the message shown.
                MsgBox(StringaHardware, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Exit Sub
            End If

        Else
            ' Multi-object path: tickets for several objects at once require all of them to belong
            ' to the organization of the first selected row.
            Dim SIDOrganizzazionePrimoOggetto As System.Guid

            ' Legge le istruzioni sulle Organizzazionei associate ai vari oggetti hardware selezionati
            ' Per poter aprire ticket multipli per pù oggetti hardware questi devono essere stessa Orgnanizzaione
            PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
            SIDOrganizzazionePrimoOggetto = PuntatoreOggettoHardware.SIDOrganizzazione

            ' Row 0 is compared with itself, which is harmless. With organizations A, A, B, the
            ' third row sets the flag and the handler stops before any ticket check.
            For IndiceRiga = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(IndiceRiga).Tag, PuntatoreOggettoHardware)

                If SIDOrganizzazionePrimoOggetto <> PuntatoreOggettoHardware.SIDOrganizzazione Then
                    OggettoImpostatoInCanaleIT = True
                End If
            Next

            ' True here means mixed organizations, not the position check used in the single path.
            If OggettoImpostatoInCanaleIT Then
                MsgBox(My.Resources.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni & ". " & _
                       My.Resources.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione & ".", _
                       MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Resources.Apertura_ticket)

                ' Exits without touching the database, so nothing is checked or opened for any of
                ' the mixed rows.
                Exit Sub
            Else
                '---------------------------------------------------------------------------------------------
                ' Verifica se la Organizzazione (titolare a cui appartengono gli oggetti hardware selezionati) possegga accessi bloccati
                If Not LogiXSP_internal.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazionePrimoOggetto) Then
                    ' As in the single path, the result is not consulted; only the blocked check
                    ' above can stop the flow.
                    LogiXSP_internal.InfoOrganizzazioneSospesa( _
                                        NomeServer_internal, NomeDataBase_internal, _
                                            SIDOrganizzazionePrimoOggetto)

                    '  Se ci sono più PuntatoreOggettoHardware, ChiedeFormaApertura una form wizard preimpostata con le pagine all'apertura ticket in tabella

                    ' Verifica se per gli oggetti selezionati è già aperto uno o più ticket
                    For IndiceRiga = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(IndiceRiga).Tag, PuntatoreOggettoHardware)

                        ' A count of -1 is not treated specially here: only values above zero lead
                        ' to a prompt, so -1 lets the loop continue.
                        contaChiamateGiàAperteOggetto = _
                            LogiXSP_internal.ContaChiamateGiàApertePerOggetto( _
                                                        NomeServer_internal, NomeDataBase_internal, _
                                                        PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                        PuntatoreOggettoHardware.SIDHardware)

                        If contaChiamateGiàAperteOggetto > 0 Then
                            MessaggioAvviso = CType(MsgBox(My.Resources.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti & "! " & _
                                                        My.Resources.Resources.Vuoi_procedere_ugualmente, _
                                                        MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                                        My.Resources.Resources.Apertura_ticket), System.Windows.Forms.DialogResult)

                            ' Stops checking after the first prompt, so the user is asked at most
                            ' once whatever the number of objects with open tickets.
                            Exit For
                        End If
                    Next

                    ' PuntatoreOggettoHardware now points to the row where the loop stopped,
                    ' either the one that triggered the prompt or the last selected row. Its
                    ' SIDOrganizzazione still equals the first row's, because mixed organizations
                    ' were rejected above. GUID_NULLO is passed as the current organization.
                    If MessaggioAvviso = System.Windows.Forms.DialogResult.Yes Then
                        '   richiama quindi il form wizard contestualizzato per l'oggetto hardware
                        FormDettaglioOggettoHardware.ShowDialogConDati( _
                                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                PuntatoreOggettoHardware.SIDOrganizzazione, LanleRix.ModuloInizio.GUID_NULLO, _
                                    ElencoSIDHardware, _
                                        TipoOggettoChiamataApertura, _
                                            ProgressBarCaricamentoDati_internal, _
                                                ListaRecordChiamateAperte)

                        ' Controlla se è stata aperta una o più chiamate
                        '   se si, stampa il ticket e aggiorna la tabella delle chiamate aperte
                        If ListaRecordChiamateAperte.Count > 0 Then
                            ' As in the single path, opened calls are passed on only when the
                            ' wizard added records to the list.
                            ElencaChiamateAperte350( _
                                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                        ListaRecordChiamateAperte, ProgressBarCaricamentoDati_internal, _
                                            PuntatoreAsset_internal)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected objects after one confirmation whose wording depends on whether one or
    ''' several rows are selected. The work is done by FormOggettiHardwareElaborazioneMultiplaLog350
    ''' in deletion-log mode, and the grid is reloaded afterwards.
    ''' </summary>
    Private Sub MenuStripHardwareElimina_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareElimina.Click
        ' The dialog is created even when the handler exits early; it is shown only after a Yes.
        Dim ElencaOggettiHardware As New FormOggettiHardwareElaborazioneMultiplaLog350
        ' Left at its default value; on an empty selection the handler exits before reading it.
        Dim MessaggioAvviso As System.Windows.Forms.DialogResult

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        Dim NumeroOggettiHardwareSelezionati As Integer
        Dim IndiceRiga As Integer

        ' Keyed by the SIDHardware text, so the list reaches the dialog ordered by GUID string
        ' rather than by grid order.
        Dim ElencoOggettiHardwareSelezionati As _
            Generic.SortedList(Of String, PuntatoreOggettoHardware) = _
            New Generic.SortedList(Of String, PuntatoreOggettoHardware)

        NumeroOggettiHardwareSelezionati = GrigliaDatiVB.SelectedRows.Count
        ElencoOggettiHardwareSelezionati.Clear()

        For IndiceRiga = 0 To NumeroOggettiHardwareSelezionati - 1
            PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(IndiceRiga).Tag, PuntatoreOggettoHardware)
            ' SortedList.Add throws ArgumentException if two selected rows carry the same
            ' SIDHardware.
            ElencoOggettiHardwareSelezionati.Add(PuntatoreOggettoHardware.SIDHardware.ToString, PuntatoreOggettoHardware)
        Next

        ' An empty selection only shows a message; the collection built above stays empty and is
        ' not used.
        If NumeroOggettiHardwareSelezionati = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Exit Sub

        ElseIf NumeroOggettiHardwareSelezionati = 1 Then
            ' Singular confirmation text; the only difference from the branch below is the first
            ' sentence.
            MessaggioAvviso = CType(MsgBox(My.Resources.Resources.L_oggetto_selezionato_sarà_eliminato & ". " & _
                          My.Resources.Resources.L_eliminazione_di_un_oggetto_hardware_è_un_azione_irreversibile & ". " & _
                          My.Resources.Resources.Confermi_l_esecuzione, _
                              MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                              My.Resources.Resources.Attenzione), System.Windows.Forms.DialogResult)

        Else
            MessaggioAvviso = CType(MsgBox(My.Resources.Resources.Tutti_gli_oggetti_selezionati_saranno_eliminati & ". " & _
                          My.Resources.Resources.L_eliminazione_di_un_oggetto_hardware_è_un_azione_irreversibile & ". " & _
                          My.Resources.Resources.Confermi_l_esecuzione, _
                              MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                              My.Resources.Resources.Attenzione), System.Windows.Forms.DialogResult)

        End If

        ' A No answer or a closed box leaves the database and the grid untouched.
        If MessaggioAvviso = System.Windows.Forms.DialogResult.Yes Then
            ' The dialog receives the whole sorted collection and the LOG_ELIMINAZIONE mode, and
            ' runs modally before the reload below starts.
            ElencaOggettiHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                    TipoLogElaborazioneMultiplaOggettiHardware.LOG_ELIMINAZIONE, _
                                                        ElencoOggettiHardwareSelezionati)

            ' Chiesta esplicitamente perché thread principale 
            CaricaTabellaHardwareAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick visible columns, then copies each grid column's Visible flag into
    ''' TabellaHardware_internal, saves the settings and reloads the grid.
    ''' </summary>
    Private Sub MenuStripHardwareColonneGestisci_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareColonneGestisci.Click
        Dim DialogoVisualizzazioneColonne350 As FormElencoGestioneColonne
        Dim IndiceColonna As Integer

        DialogoVisualizzazioneColonne350 = New FormElencoGestioneColonne()

        ' ShowDialogConDati works on GrigliaDatiVB itself; a True result means the grid's column
        ' visibility may have changed and must be stored.
        If DialogoVisualizzazioneColonne350.ShowDialogConDati( _
                                                        ConfigurazioneLanleRix_internal, _
                                                        TipoQuerySQL_internal, _
                                                        GrigliaDatiVB) Then

            For IndiceColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Columns are matched by Name, so each grid column must have an entry of the same
                ' name in TabellaHardware_internal.ColonnaPerNome.
                TabellaHardware_internal.ColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonna).Name).SwMostraColonna = _
                                                            GrigliaDatiVB.Columns(IndiceColonna).Visible
            Next

            ' Persists the SwMostraColonna flags just copied; it must run after the loop, or the
            ' stored settings would miss this session's changes.
            TabellaHardware_internal.ScriviChiaveMostraColonne("")

            ' Reloads the data so the table reflects the stored column settings.
            CaricaTabellaHardwareAsincrona()

        End If
        DialogoVisualizzazioneColonne350 = Nothing
    End Sub

    ''' <summary>
    ''' Each remote-control handler reads only row 0 of the selection, so at least one selected row
    ''' is required; with several rows, only the first is used. A new OggettoControlloRemoto is
    ''' created per click and receives the organization and hardware SIDs.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoTelnet_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoTelnet.Click
        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostTelnet(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                           PuntatoreOggettoHardware.SIDOrganizzazione, _
                                           PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern as Telnet, through ConnettiHostHTTP on the first selected row.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTP_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoHTTP.Click
        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostHTTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                         PuntatoreOggettoHardware.SIDOrganizzazione, _
                                         PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern, through ConnettiHostHTTPS on the first selected row.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTPS_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoHTTPS.Click
        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostHTTPS(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                          PuntatoreOggettoHardware.SIDOrganizzazione, _
                                          PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern, through ConnettiHostFTP on the first selected row.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoFTP_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoFTP.Click
        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostFTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                        PuntatoreOggettoHardware.SIDOrganizzazione, _
                                        PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern, through ConnettiHostPING on the first selected row.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoPING_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoPING.Click
        Dim ControlloRemoto As New OggettoControlloRemoto
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ControlloRemoto.ConnettiHostPING(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                         PuntatoreOggettoHardware.SIDOrganizzazione, _
                                         PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' The fifteen custom-connection handlers differ only in the slot they use: ConnessioneNN calls
    ''' ArrayControlliRemoti_public(NN - 1), so Connessione01 uses index 0 and Connessione15 uses
    ''' index 14. Unlike the fixed protocols, these use the shared objects held in ModuloInizio
    ''' rather than a new instance.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione01_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione01.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(0).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' Slot index 1; same first-row rule as the other connection handlers.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione02_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione02.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(1).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione03_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione03.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(2).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione04_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione04.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(3).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione05_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione05.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(4).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione06_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione06.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(5).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione07_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione07.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(6).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione08_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione08.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(7).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione09_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione09.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(8).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione10_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione10.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(9).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione11_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione11.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(10).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione12_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione12.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(11).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione13_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione13.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(12).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    Private Sub MenuStripHardwareControlloRemotoConnessione14_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione14.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(13).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' Last slot, index 14; adding a sixteenth handler would need index 15 in
    ''' ArrayControlliRemoti_public.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione15_Click(sender As Object, e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione15.Click
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
        ModuloInizio.ArrayControlliRemoti_public(14).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                             PuntatoreOggettoHardware.SIDOrganizzazione, _
                                                                             PuntatoreOggettoHardware.SIDHardware)
    End Sub

    '''<summary>
    '''   Sub per la ricerca degli accessori / componenti contenuti in un oggetto Hardware e presenti sotto tutti gli oggetti Hardware
    '''   delle varie Organizzazioni e/o sedi diverse
    '''</summary>
    Private Sub MenuStripHardwareTrovaAccessoriOvunque_Click( _
                sender As Object, e As System.EventArgs) Handles MenuStripHardwareTrovaAccessoriOvunque.Click

        ' Flow: two confirmations, the first to proceed and the second to include items at the
        ' scrap postazione. Then the selected object's description is built, its type, producer
        ' and model SIDs are read, and a new list form is opened on a query built from those SIDs.
        ' Only row 0 of the selection is used.
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        ' One connection serves the single lookup below; the Finally block closes it once that
        ' lookup has started.
        Dim ConnessioneUnica As SqlConnection
        Dim ComandoSql As SqlCommand
        ' Stays Nothing if ExecuteReader fails, which is why the Finally block tests it before
        ' closing.
        Dim Reader As SqlDataReader

        Dim StringaErrore As String = ""
        Dim StringaComandoSql As String
        Dim StringaHardwareCorrente As String

        ' SwErrore gates each later step, so after the first failure only the error message is
        ' shown.
        Dim SwErrore As Boolean

        ' Always False here and passed to ShowNoDialogConDati as the preview switch.
        Dim GeneraAnteprima As Boolean = False

        Dim QueryBuilderE As String = ""
        Dim QueryBuilderI As String = ""
        Dim QueryBuilderW As String = ""
        Dim NomeElencoDatiCorrente As String = ""

        Dim SIDTipoHardware As System.Guid
        Dim SIDProduttoreHardware As System.Guid
        Dim SIDModelloHardware As System.Guid

        '------------------------------------------------------------------------------------------
        ' Effettua la ricerca degli accessori e componenti interni per un oggetto selezionato

        If MsgBox(My.Resources.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, _
                  MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                  My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then


            '----------------------------------------------------------------------------
            ' Configura elenco elementi hardware scaricati
            Dim IncludiScaricati As Boolean = MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                   MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                   My.Resources.Resources.Attenzione) = MsgBoxResult.Yes

            '---------------------------------------------------------------------------
            ' Legge la stringa identificativa dell'oggetto Hardware corrente
            PuntatoreOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

            '-----------------------------------------------------------------------------
            ' ricava le informazioni caratterizzanti
            Call Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware( _
                                NomeServer_internal, NomeDataBase_internal, _
                                    PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

            ' Read after GeneraStringaEstesaDescrizioneOggettoHardware has run; it ends up in the
            ' title of the new list.
            StringaHardwareCorrente = Icone_internal.StringaHardwareCorrente

            '--------------------------------------------------------------------------------------   
            ' Connette al database
            ConnessioneUnica = New SqlClient.SqlConnection( _
                                LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                ' An Open failure sets SwErrore and keeps the message, so the lookup is skipped
                ' and the text is shown in the final Else.
                ConnessioneUnica.Open()

            Catch ExceptionSql As Exception
                SwErrore = True
                StringaErrore = ExceptionSql.Message

            End Try

            '----------------------------------------------------------------------------------------------------
            ' Legge i SID dell'hardware 
            If Not SwErrore Then
                ' The Finally block of this Try closes the reader and the connection whether the
                ' lookup succeeds, finds no row or fails.
                Try

                ' Parameterized lookup of the selected object's type, producer and model SIDs,
                ' keyed by organization and hardware SID.
                StringaComandoSql = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
                StringaComandoSql = StringaComandoSql & " from Hardware"
                StringaComandoSql = StringaComandoSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaComandoSql = StringaComandoSql & "   and SIDHardware = @SIDHardware"

                ComandoSql = New SqlCommand(StringaComandoSql, ConnessioneUnica)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", PuntatoreOggettoHardware.SIDOrganizzazione)
                ComandoSql.Parameters.AddWithValue("@SIDHardware", PuntatoreOggettoHardware.SIDHardware)
                Try
                    Reader = ComandoSql.ExecuteReader()

                Catch ExceptionSql As Exception
                    SwErrore = True
                    StringaErrore = ExceptionSql.Message

                End Try

                '----------------------------------------------------------------------------
                ' Legge i SID del tipo, produttore e modello dell'hardware
                If Not SwErrore Then
                    With Reader
                        ' Only the first row is read. GetGuid expects the three columns in the
                        ' order of the SELECT list.
                        If .HasRows Then
                            .Read()

                            SIDTipoHardware = .GetGuid(0)
                            SIDProduttoreHardware = .GetGuid(1)
                            SIDModelloHardware = .GetGuid(2)

                        Else       ' ERRORE ' NON HA LETTO NESSUN RECORD 
                            ' No matching row stops the flow with its own message, so the generic
                            ' error box in the Else below is not shown as well.
                            SwErrore = True
                            MsgBox(My.Resources.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        End If

                        .Close()
                    End With

                    '-------------------------------------------------------------------------------------------
                    ' Effettua il nuovo ElencaOggettiHardware con query Post modificata per accessorio
                    If Not SwErrore Then

                        ' Title of the new list: the "accessories for" resource followed by the
                        ' description read above.
                        NomeElencoDatiCorrente = My.Resources.Resources.Elenco_accessori_per & " " & StringaHardwareCorrente
                        ' A separate instance of this same form becomes an MDI child of the main
                        ' window and shows the accessory list; the current list is left as it is.
                        Dim ElencaOggettiHardware As New FormElencoHardwareEreditato350
                        ElencaOggettiHardware.MdiParent = ModuloInizio.FinestraMDIMain_global

                        '-------------------------------------------------------------------------------------
                        ' Legge e modifica Query precedente
                        QueryBuilderE = " from Hardware"

                        ' The join keeps hardware of the same organization whose type, producer
                        ' and model match an accessory entry of ModelliHardwareAccessori. The
                        ' inner join to Postazioni also drops hardware without a matching
                        ' postazione.
                        QueryBuilderI = " inner join Organizzazioni"
                        QueryBuilderI &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        QueryBuilderI &= " inner join ModelliHardwareAccessori"
                        QueryBuilderI &= "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        QueryBuilderI &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
                        QueryBuilderI &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
                        QueryBuilderI &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
                        QueryBuilderI &= " inner join Postazioni"
                        QueryBuilderI &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        QueryBuilderI &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        ' Filters the accessory entries to those of the selected object's model,
                        ' with GUIDs inserted as quoted text. For a selected model (T, P, M),
                        ' every hardware row whose own model equals an accessory tuple listed
                        ' under (T, P, M) is returned.
                        QueryBuilderW = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & _
                                        PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
                        QueryBuilderW &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & _
                                            SIDTipoHardware.ToString & "'"
                        QueryBuilderW &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & _
                                            SIDProduttoreHardware.ToString & "'"
                        QueryBuilderW &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & _
                                            SIDModelloHardware.ToString & "'"
                        ' Unless the user chose to include them, items at
                        ' GUID_POSTAZIONE_SCARICO_250 are excluded.
                        If Not IncludiScaricati Then QueryBuilderW &= " and Hardware.SIDPostazione <> '" & ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ' La selezione di nuovi elementi deve necessariamente fare reimpostare i parametri specifici del nuovo OggettoHardware 
                        '   (del tipo scaricato scelto) 
                        With ElencaOggettiHardware
                            ' The new form receives the three fragments, the progress bar, the
                            ' title and Asset1 of the main window. Only a True result leads to the
                            ' data load below.
                            If .ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                                    GeneraAnteprima, _
                                                    QueryBuilderE, QueryBuilderI, QueryBuilderW, _
                                                    ProgressBarCaricamentoDati_internal, NomeElencoDatiCorrente, _
                                                    ModuloInizio.FinestraMDIMain_global.Asset1, False) Then

                                ' Chiesta esplicitamente perché thread principale 
                                ElencaOggettiHardware.CaricaTabellaHardwareAsincrona()

                            End If
                        End With

                    End If

                Else
                    ' Caso Errore
                    MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End If

                '---------------------------------------------------------------------------------------
                ' Chiude la connessione al database
                Finally
                    ' The reader may already be closed by the With block; the connection is closed
                    ' in every case that reached this Try.
                    If Reader IsNot Nothing Then Reader.Close()
                    ConnessioneUnica.Close()
                End Try

            Else
                ' Caso Errore
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End If

        End If

    End Sub

End Class

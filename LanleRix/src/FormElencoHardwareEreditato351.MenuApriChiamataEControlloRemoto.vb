' Handles the hardware list's context-menu commands: opening support tickets for the selected
' rows, deleting them, choosing visible columns, starting remote connections and listing items
' linked to one row through ModelliHardwareAccessori. Most handlers read a row's Tag as a
' PuntatoreOggettoHardware to get the organization and hardware SIDs. They pass those SIDs,
' together with the inherited server, database and timeout settings, to helper objects. Ticket
' opening has two paths. With one row, it positions the asset view on the object and checks its
' open tickets. With several rows, they must all belong to a single organization. Deletion and
' column changes end by reloading the grid asynchronously, while the linked-items search opens a
' new instance of this form with its own query.
Imports System.Data.SqlClient

Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Opens tickets for the selected hardware rows through the new-call wizard. Zero rows stop
    ''' with a message. One row goes through a position lookup, the organization checks and an
    ''' open-ticket count before the wizard opens. Several rows must share one organization and get
    ''' a single warning if any of them has open tickets. Calls the wizard creates come back in
    ''' ElencoChiamate and are then listed.
    ''' </summary>
    Private Sub MenuStripHardwareApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareApriChiamata.Click
        'Elabora ticket multiplo
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        ' Stays GUID_NULLO unless the single-object path reads the real owner; the multi-object
        ' path passes GUID_NULLO directly to the wizard.
        Dim SIDProprietario As Guid = ModuloInizio.GUID_NULLO

        Dim WFC As New FormWizardNuovaChiamata350
        ' Starts as Yes so that paths which never ask the user still reach the wizard. In the
        ' multi-object path, if no object has open tickets, the loop below never changes it.
        Dim RispostaMessageBox As DialogResult = Windows.Forms.DialogResult.Yes
        ' These Guids are filled only in the single-object path, by the position lookup, and are
        ' then handed on to MostraHardware.
        Dim SIDUbicazioneSupporto As Guid = Nothing
        Dim SIDOggettoFisico As Guid = Nothing
        Dim SIDSubOggetto As Guid = Nothing
        Dim SIDOggettoLogico As Guid = Nothing
        Dim SIDStradale As Guid = Nothing
        Dim Ubicazione As Guid = Nothing
        Dim StringaDescrizioneOggetto As String = ""
        Dim ChiamateGiàAperte As Integer = 0
        Dim I As Integer
        Dim ConteggioElementiTotali As Integer
        ' Set as soon as the multi-object selection turns out to contain more than one
        ' organization.
        Dim MostraMessaggioTicketMultiplo As Boolean = False
        Dim SIDOrganizzazionePrecedente As Guid

        ' Holds the SIDHardware of every selected row. The wizard receives the whole list in both
        ' paths, so with one row it has exactly one element.
        Dim ElencoOggettiSelezionati As New List(Of Guid)

        Dim TipoOggetto As StoredProcedures.TipoOggettoChiamata = StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE

        ' Output list that the wizard fills with the calls it creates; a count above zero after
        ' the dialog triggers the open-calls listing.
        Dim ElencoChiamate As New List(Of StoredProcedures.OggettoChiamata350)

        ConteggioElementiTotali = GrigliaDatiVB.SelectedRows.Count

        ElencoOggettiSelezionati.Clear()

        ' The list is built before the zero check, so with no selection the loop runs zero times
        ' and the list stays empty. Each row Tag must hold a PuntatoreOggettoHardware, or
        ' DirectCast throws.
        For I = 0 To ConteggioElementiTotali - 1
            PH = DirectCast(GrigliaDatiVB.SelectedRows(I).Tag, StoredProcedures.PuntatoreOggettoHardware)
            ElencoOggettiSelezionati.Add(PH.SIDHardware)
        Next

        If ConteggioElementiTotali = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf ConteggioElementiTotali = 1 Then 'MONO
            PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)
            ' On True, the Guid variables passed in describe where the object sits and go on to
            ' MostraHardware. On False, StringaDescrizioneOggetto carries the text shown as the
            ' error below.
            If (ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware, SIDUbicazioneSupporto, SIDOggettoFisico, SIDSubOggetto, SIDOggettoLogico, SIDStradale, Ubicazione, StringaDescrizioneOggetto) = True) Then
                ' A blocked organization ends the command here. The suspended check that follows
                ' runs only for organizations that are not blocked, and its return value is not
                ' used.
                If LogiXSP_internal.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, PH.SIDOrganizzazione) = True Then Exit Sub
                LogiXSP_internal.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, PH.SIDOrganizzazione)
                ' Count of calls still open for this object; as the Case below shows, -1 signals a
                ' query error.
                ChiamateGiàAperte = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, PH.SIDOrganizzazione, PH.SIDHardware)
                ' Maps the count to a yes or no. -1 cancels without a message, 0 proceeds without
                ' asking, and a positive count asks the user. One open ticket gets its own text;
                ' for more, the number is placed between two resource strings, so 3 yields the
                ' text with " 3 " inside it.
                Select Case ChiamateGiàAperte
                    Case Is = -1 'Errore nella query SQL
                        RispostaMessageBox = Windows.Forms.DialogResult.No
                    Case Is = 0 'Nessuna chiamata è ancora stata aperta
                        RispostaMessageBox = Windows.Forms.DialogResult.Yes
                    Case Is > 0 'Una o più chiamate sono ancora aperte
                        If (ChiamateGiàAperte = 1) Then
                            ' CInt of the MsgBoxResult is stored in a DialogResult. Yes and No
                            ' have the values 6 and 7 in both enums, so the comparison with
                            ' DialogResult.Yes below still holds.
                            RispostaMessageBox = CInt(MsgBox(My.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto + "! " + My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione))
                        Else
                            RispostaMessageBox = CInt(MsgBox(My.Resources.L_oggetto_selezionato_ha_già + " " + CStr(ChiamateGiàAperte) + " " + My.Resources.Ticket_aperti.ToLower + "! " + My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione))
                        End If
                End Select
                If (RispostaMessageBox = Windows.Forms.DialogResult.Yes) Then
                    ' The wait cursor covers only MostraHardware, which positions the asset view
                    ' on this object; the cursor is reset before the wizard opens.
                    ModuloInizio.FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    PuntatoreAsset_internal.MostraHardware(NomeServer_internal, NomeDataBase_internal, PH.SIDOrganizzazione, SIDUbicazioneSupporto, SIDOggettoFisico, SIDSubOggetto, SIDOggettoLogico, SIDStradale, Ubicazione, PH.SIDHardware)
                    ModuloInizio.FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default
                    PuntatoreAsset_internal.Focus()
                    ' The owner is read only in this path, so a single-object wizard run receives
                    ' the object's owner instead of GUID_NULLO.
                    SIDProprietario = ModuliComuni_internal.LeggiProprietarioOggetto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PH.SIDOrganizzazione, StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, PH.SIDHardware)
                    ' Modal: execution waits here until the wizard closes, and ElencoChiamate then
                    ' holds any calls it created.
                    WFC.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PH.SIDOrganizzazione, SIDProprietario, ElencoOggettiSelezionati, TipoOggetto, ProgressBarCaricamentoDati_internal, ElencoChiamate)
                    If (ElencoChiamate.Count > 0) Then
                        ' Lists the calls just opened through PuntatoreAsset_internal, reusing the
                        ' same connection settings and progress bar.
                        FunzioniTabelle.ElencaChiamateAperte350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ElencoChiamate, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal)
                    End If
                End If
            Else
                MsgBox(StringaDescrizioneOggetto, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If
        Else 'MULTIPLO
            ' The first row's organization is the reference. The loop sets the flag on any row
            ' that differs but does not stop early. For rows of organizations A, A, B, the flag is
            ' set at the third row and stays set.
            PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)
            SIDOrganizzazionePrecedente = PH.SIDOrganizzazione
            For I = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PH = DirectCast(GrigliaDatiVB.SelectedRows(I).Tag, StoredProcedures.PuntatoreOggettoHardware)
                If (SIDOrganizzazionePrecedente <> PH.SIDOrganizzazione) Then
                    MostraMessaggioTicketMultiplo = True
                End If
            Next
            ' Mixed organizations stop the command before any database check, because the wizard
            ' call below takes a single organization SID.
            If (MostraMessaggioTicketMultiplo = True) Then
                MsgBox(My.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni + ". " + My.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione + ".", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Apertura_ticket)
                Exit Sub
            End If

            ' The blocked and suspended checks run once, for the shared organization, rather than
            ' once per object.
            If (LogiXSP_internal.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazionePrecedente) = True) Then Exit Sub
            LogiXSP_internal.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazionePrecedente)
            ' Stops at the first object with open tickets and asks once for the whole selection.
            ' An error result of -1 is not above zero, so here it counts the same as having no
            ' open tickets.
            For I = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PH = DirectCast(GrigliaDatiVB.SelectedRows(I).Tag, StoredProcedures.PuntatoreOggettoHardware)
                ChiamateGiàAperte = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, PH.SIDOrganizzazione, PH.SIDHardware)
                If ChiamateGiàAperte > 0 Then
                    RispostaMessageBox = CInt(MsgBox(My.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti + "! " + My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Apertura_ticket))
                    Exit For
                End If
            Next
            If RispostaMessageBox = Windows.Forms.DialogResult.Yes Then
                ' PH is the row where the loop stopped, or the last row. Every row passed the
                ' same-organization check, so its SIDOrganizzazione equals
                ' SIDOrganizzazionePrecedente. No owner is read for several objects, so GUID_NULLO
                ' is passed.
                WFC.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PH.SIDOrganizzazione, ModuloInizio.GUID_NULLO, ElencoOggettiSelezionati, TipoOggetto, ProgressBarCaricamentoDati_internal, ElencoChiamate)
                If (ElencoChiamate.Count > 0) Then
                    FunzioniTabelle.ElencaChiamateAperte350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ElencoChiamate, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected hardware after one confirmation.
    ''' FormOggettiHardwareElaborazioneMultiplaLog350 does the work and keeps the log in
    ''' LOG_ELIMINAZIONE mode, and the grid is then reloaded.
    ''' </summary>
    Private Sub MenuStripHardwareElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareElimina.Click
        'Elimina OGGETTO HARDWARE
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        Dim FOHELM = New FormOggettiHardwareElaborazioneMultiplaLog350
        Dim RispostaMessageBox As Windows.Forms.DialogResult
        Dim I As Integer

        Dim ConteggioElementiTotali As Integer
        ' Keyed by the SIDHardware text, so items reach the log form sorted by Guid string rather
        ' than in grid order. A SIDHardware appearing in two rows would make Add throw an
        ' ArgumentException.
        Dim ElencoOggettiSelezionati As New SortedList(Of String, StoredProcedures.PuntatoreOggettoHardware)

        ConteggioElementiTotali = GrigliaDatiVB.SelectedRows.Count

        ElencoOggettiSelezionati.Clear()

        For I = 0 To ConteggioElementiTotali - 1
            PH = DirectCast(GrigliaDatiVB.SelectedRows(I).Tag, StoredProcedures.PuntatoreOggettoHardware)
            ElencoOggettiSelezionati.Add(PH.SIDHardware.ToString, PH)
        Next

        ' Zero rows are rejected only after the empty list has been built. The confirmation
        ' wording differs for one object and for many.
        If ConteggioElementiTotali = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf ConteggioElementiTotali = 1 Then
            RispostaMessageBox = CInt(MsgBox(My.Resources.L_oggetto_selezionato_sarà_eliminato + ". " + My.Resources.L_eliminazione_di_un_oggetto_hardware_è_un_azione_irreversibile + ". " + My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione))
        Else
            RispostaMessageBox = CInt(MsgBox(My.Resources.Tutti_gli_oggetti_selezionati_saranno_eliminati + ". " + My.Resources.L_eliminazione_di_un_oggetto_hardware_è_un_azione_irreversibile + ". " + My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione))
        End If
        If (RispostaMessageBox = Windows.Forms.DialogResult.Yes) Then
            ' Modal. The reload below runs whenever the user confirmed, whatever the dialog did,
            ' so the grid shows the rows that remain afterwards.
            FOHELM.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaOggettiHardware.LOG_ELIMINAZIONE, ElencoOggettiSelezionati)
            Me.CaricaTabellaHardwareAsincrona()
        End If
    End Sub
    ''' <summary>
    ''' Lets the user choose the visible columns, then copies each grid column's Visible flag back
    ''' into TabellaHardware_internal, writes the setting and reloads the table.
    ''' </summary>
    Private Sub MenuStripHardwareColonneGestisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareColonneGestisci.Click
        Dim FEGC As New FormElencoGestioneColonne
        Dim SchermataOpened As Boolean
        Dim IndiceColonne As Integer

        ' The dialog receives GrigliaDatiVB itself; only a True result leads to saving and
        ' reloading, and on False the stored settings are left untouched.
        SchermataOpened = FEGC.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB)

        If (SchermataOpened = True) Then
            For IndiceColonne = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Matches entries by column Name, so every grid column needs an entry with the
                ' same name in TabellaHardware_internal's column list.
                TabellaHardware_internal.ColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonne).Name).SwMostraColonna = GrigliaDatiVB.Columns(IndiceColonne).Visible
            Next

            'Salva le impostazioni di visualizzazione nel registro
            TabellaHardware_internal.ScriviChiaveMostraColonne("")

            ' The reload runs after the setting has been written, so it starts from the saved
            ' column choice.
            Me.CaricaTabellaHardwareAsincrona()
        End If
    End Sub
    ''' <summary>
    ''' Each remote-control handler acts on the first selected row only; SelectedRows(0) throws when
    ''' nothing is selected. The Telnet, HTTP, HTTPS, FTP and PING handlers each create a fresh
    ''' OggettoControlloRemoto and call the matching Connetti method with the organization and
    ''' hardware SIDs.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoTelnet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoTelnet.Click
        Dim OCR As New ModuliComuni.OggettoControlloRemoto
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        OCR.ConnettiHostTelnet(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    ''' <summary>
    ''' Same pattern as the Telnet handler, calling the HTTP variant.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoHTTP.Click
        Dim OCR As New ModuliComuni.OggettoControlloRemoto
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        OCR.ConnettiHostHTTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    ''' <summary>
    ''' Same pattern, calling the HTTPS variant.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoHTTPS.Click
        Dim OCR As New ModuliComuni.OggettoControlloRemoto
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        OCR.ConnettiHostHTTPS(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    ''' <summary>
    ''' Same pattern, calling the FTP variant.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoFTP.Click
        Dim OCR As New ModuliComuni.OggettoControlloRemoto
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        OCR.ConnettiHostFTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    ''' <summary>
    ''' Same pattern, calling the PING variant on the first selected row's hardware.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoPING_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoPING.Click
        Dim OCR As New ModuliComuni.OggettoControlloRemoto
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        OCR.ConnettiHostPING(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    ''' <summary>
    ''' The custom connections use the shared ModuloInizio.ArrayControlliRemoti_public instead of a
    ''' new object. Menu item NN uses index NN-1, so Connessione01 uses element 0 and Connessione15
    ''' uses element 14.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione01.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ' The array element at index 0 must exist and be set, since ConnettiHostPersonalizzato is
        ' called on it directly.
        ModuloInizio.ArrayControlliRemoti_public(0).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione02.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ' Connessione02 uses index 1, following the NN-1 rule.
        ModuloInizio.ArrayControlliRemoti_public(1).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione03.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(2).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione04.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(3).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione05.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(4).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione06.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(5).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione07.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(6).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione08.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ' Connessione08 uses index 7.
        ModuloInizio.ArrayControlliRemoti_public(7).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione09.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(8).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione10.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(9).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione11.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(10).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione12.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(11).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione13.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(12).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    Private Sub MenuStripHardwareControlloRemotoConnessione14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione14.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(13).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    ''' <summary>
    ''' The last custom item, Connessione15, uses index 14, the fifteenth array element.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione15.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware

        PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        ModuloInizio.ArrayControlliRemoti_public(14).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PH.SIDOrganizzazione, PH.SIDHardware)
    End Sub
    ''' <summary>
    ''' Opens a new window of this same form that lists every hardware row whose type, producer and
    ''' model appear on the Accessorio side of a ModelliHardwareAccessori entry whose main side
    ''' matches the selected row. Rows at the GUID_POSTAZIONE_SCARICO_250 location are included only
    ''' if the user asks for them.
    ''' </summary>
    Private Sub MenuStripHardwareTrovaAccessoriOvunque_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrovaAccessoriOvunque.Click
        Dim PH As StoredProcedures.PuntatoreOggettoHardware
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader
        Dim ErrorOccurred As Boolean
        Dim SqlQuery As String = ""
        Dim RispostaMessaggio As String = ""
        Dim SelezioneModalità As Boolean = False
        Dim InizioQuery As String = ""
        Dim FiltroQuery As String = ""
        Dim OrdinamentoQuery As String = ""
        Dim TitoloNodo As String = ""
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim SIDModelloHardware As Guid

        ' Answering No to the first prompt does nothing. The second answer decides only whether
        ' rows at the GUID_POSTAZIONE_SCARICO_250 location are kept.
        If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            Dim IncludiScaricati As Boolean = MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes

            PH = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)
            ' Builds the extended description inside Icone_internal; it is read back from
            ' StringaHardwareCorrente for the new window's title.
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, PH.SIDOrganizzazione, PH.SIDHardware)
            Dim StringaDescrizioneHardware As String = Icone_internal.StringaHardwareCorrente

            SqlConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' Failures to open the connection or run the reader are captured in ErrorOccurred and
            ' RispostaMessaggio instead of propagating, and are reported by a message box further
            ' down.
            Try
                SqlConnection.Open()
            Catch ex As Exception
                ErrorOccurred = True
                RispostaMessaggio = ex.Message
            End Try

            If ErrorOccurred = False Then
                Try
                ' A parameterized lookup of the selected row's type, producer and model SIDs,
                ' which the ModelliHardwareAccessori filter below needs.
                SqlQuery = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
                SqlQuery = SqlQuery + " from Hardware"
                SqlQuery = SqlQuery + " where SIDOrganizzazione = @SIDOrganizzazione"
                SqlQuery = SqlQuery + "   and SIDHardware = @SIDHardware"
                SqlCommand = New SqlClient.SqlCommand(SqlQuery, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", PH.SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDHardware", PH.SIDHardware)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ErrorOccurred = True
                    RispostaMessaggio = ex.Message
                End Try

                If ErrorOccurred = False Then
                    With SqlDataReader
                        ' Only the first row is read. GetGuid throws on a NULL column; if it does,
                        ' the Finally below still closes the connection.
                        If .HasRows = True Then
                            .Read()
                            SIDTipoHardware = .GetGuid(0)
                            SIDProduttoreHardware = .GetGuid(1)
                            SIDModelloHardware = .GetGuid(2)
                        Else
                            ' No row means the object is not in the database. ErrorOccurred skips
                            ' the query building, and this message replaces the one shown for
                            ' exceptions.
                            ErrorOccurred = True
                            MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        .Close()
                    End With

                    If ErrorOccurred = False Then
                        'Costruisce la QUERY con le associazioni desiderate e definisce il titolo del nodo
                        TitoloNodo = My.Resources.Elenco_accessori_per + " " + StringaDescrizioneHardware
                        ' A new instance of this same class, so the result window offers all of
                        ' these menu commands as well.
                        Dim FEH As New FormElencoHardwareEreditato351
                        FEH.MdiParent = ModuloInizio.FinestraMDIMain_global
                        ' The three fragments go to ShowNoDialogConDati separately: the from
                        ' clause, the join chain, and the where condition, which is held in
                        ' OrdinamentoQuery.
                        InizioQuery = " from Hardware"
                        FiltroQuery = " inner join Organizzazioni"
                        FiltroQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        ' Each Hardware row joins on the Accessorio columns, so a row qualifies
                        ' when its own type, producer and model form the Accessorio side of an
                        ' entry in its organization.
                        FiltroQuery += " inner join ModelliHardwareAccessori"
                        FiltroQuery += "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        FiltroQuery += "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
                        FiltroQuery += "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
                        FiltroQuery += "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
                        ' The inner joins with Organizzazioni and Postazioni drop hardware that
                        ' has no matching organization or location row.
                        FiltroQuery += " inner join Postazioni"
                        FiltroQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        FiltroQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        ' Restricts the entries to those whose main type, producer and model equal
                        ' the selected row's, within its organization. The Guid values are
                        ' inserted as quoted text.
                        OrdinamentoQuery = " where ModelliHardwareAccessori.SIDOrganizzazione = '" + PH.SIDOrganizzazione.ToString + "'"
                        OrdinamentoQuery = OrdinamentoQuery + "   and ModelliHardwareAccessori.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                        OrdinamentoQuery = OrdinamentoQuery + "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
                        OrdinamentoQuery = OrdinamentoQuery + "   and ModelliHardwareAccessori.SIDModelloHardware = '" + SIDModelloHardware.ToString + "'"
                        ' When the user answered No to the second prompt, rows located at
                        ' GUID_POSTAZIONE_SCARICO_250 are excluded.
                        If Not IncludiScaricati Then OrdinamentoQuery = OrdinamentoQuery + " and Hardware.SIDPostazione <> '" + ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        ' The table of the new window is loaded asynchronously only when
                        ' ShowNoDialogConDati returns True; SelezioneModalità stays False.
                        If FEH.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SelezioneModalità, InizioQuery, FiltroQuery, OrdinamentoQuery, ProgressBarCaricamentoDati_internal, TitoloNodo, ModuloInizio.FinestraMDIMain_global.Asset1, False) = True Then
                            FEH.CaricaTabellaHardwareAsincrona()
                        End If
                    End If
                Else
                    MsgBox(RispostaMessaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                Finally
                    ' Runs on every exit from the block once the connection has opened, including
                    ' exceptions raised by GetGuid or by the new form.
                    If SqlDataReader IsNot Nothing Then SqlDataReader.Close()
                    SqlConnection.Close()
                End Try
            Else
                ' Connection failure: shows the exception text captured when Open was attempted.
                MsgBox(RispostaMessaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

End Class

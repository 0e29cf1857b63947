' Handles the context and main menu commands of a hardware list grid: opening tickets, deleting an
' object, managing columns, starting remote connections and localizing menu text. The selected
' grid rows carry a StoredProcedures.PuntatoreOggettoHardware in their Tag, and every handler
' reads its organization and hardware IDs from there. Opening a ticket fills the shared
' ListaSIDHardware from the selection, then either runs the single-object flow (check the
' organization, count open tickets, show the asset, create the ticket, optionally complete it) or
' the multiple-object flow (one organization only, a single warning, one batch dialog). Deletion
' and asset display both go through PuntatoreAsset, and the structure pane is shown before a
' delete.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico

#Region "Dichiarazione variabili"
    ''' <summary>
    ''' Configuration object handed to FormElencoGestioneColonne when the user manages the grid
    ''' columns.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
#End Region

#Region "Dichiarazione variabili Private"
#End Region

#Region "Dichiarazione variabili Form"
#End Region

#Region "Dichiarazione oggetti Form"



#End Region

#Region "Gestione del Menu Contestuale Oggetto"
    ''' <summary>
    ''' Opens one ticket when exactly one row is selected; otherwise opens a batch ticket for all
    ''' selected rows. The single path reads the form fields SIDOrganizzazione and SIDHardware, not
    ''' the row Tag.
    ''' </summary>
    Private Sub MenuStripHardwareApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareApriChiamata.Click
        ' All three dialogs are created up front. Only the ones on the path actually taken are
        ' shown.
        Dim FormNuovaChiamataNew As New FormNuovaChiamata250
        Dim FormModificaChiamataNew As New FormModificaChiamata250
        Dim FormNuovaChiamataMultiplaNew As New FormNuovaChiamataMultipla250

        ' Starts as Yes, so the multiple path proceeds without a prompt when no selected object
        ' has open tickets. For example, with three rows that each have 0 open tickets, the loop
        ' below never asks and the batch dialog opens.
        Dim RispostaUtente As DialogResult = Windows.Forms.DialogResult.Yes

        Dim SIDChiamataNew As Integer
        Dim PrimoNumeroChiamataLibero As Long
        ' Count returned by ContaChiamateGiàApertePerOggetto. The Select below gives -1 a separate
        ' meaning from 0.
        Dim ChiamateGiàApertePerOggetto As Integer = 0

        ' One stored-procedure helper, built with the form's connection timeout, serves every
        ' database check in this handler.
        Dim SPNewStored As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim NumeroOggettiSelezionati, NumeroRigaOggettoSelezionato As Integer
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware
        Dim SIDOrganizzazioneComune As Guid
        Dim VistoOrganizzazioneDiversa As Boolean = False


        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count

        ' The list is cleared before each use because it is rebuilt from the current selection and
        ' later passed whole to the batch dialog.
        ListaSIDHardware.Clear()

        ' Keys are the selection positions as strings. For example, three selected rows give keys
        ' "0", "1" and "2", which the loops below read back in the same order.
        For NumeroRigaOggettoSelezionato = 0 To (NumeroOggettiSelezionati - 1)
            ListaSIDHardware.Add(NumeroRigaOggettoSelezionato.ToString, GrigliaDatiVB.SelectedRows(NumeroRigaOggettoSelezionato).Tag)
        Next NumeroRigaOggettoSelezionato

        If (NumeroOggettiSelezionati = 1) Then
            ' Refreshes the selected row's data before the organization and ticket checks that
            ' follow.
            AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows(0).Index)

            ' A blocked organization forces the answer to No, so no ticket is opened and no
            ' message is shown.
            If (SPNewStored.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione) = False) Then
                SPNewStored.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)

                ' Open tickets are counted for the form's current organization and hardware IDs.
                ChiamateGiàApertePerOggetto = SPNewStored.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

                ' -1 cancels silently, 0 proceeds without asking, and any positive count asks the
                ' user. For example, 3 open tickets produces a message that includes the number 3,
                ' while exactly 1 uses the singular wording.
                Select Case ChiamateGiàApertePerOggetto
                    Case Is = -1
                        RispostaUtente = Windows.Forms.DialogResult.No

                    Case Is = 0
                        RispostaUtente = Windows.Forms.DialogResult.Yes

                    Case Is > 0
                        If (ChiamateGiàApertePerOggetto = 1) Then
                            RispostaUtente = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto & "! " & My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                        Else
                            RispostaUtente = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & ChiamateGiàApertePerOggetto & " " & My.Resources.Ticket_aperti.ToLower & "! " & My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                        End If
                End Select
            Else
                RispostaUtente = Windows.Forms.DialogResult.No
            End If

            ' The asset is shown in the structure pane under a wait cursor before the new-ticket
            ' dialog opens. The cursor is restored and focus moved back to the pane afterwards.
            If (RispostaUtente = Windows.Forms.DialogResult.Yes) Then
                ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                PuntatoreAsset.MostraHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
                ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                PuntatoreAsset.Focus()

                ' Both values start at zero. If PrimoNumeroChiamataLibero is still zero after the
                ' dialog, the completion question is skipped.
                SIDChiamataNew = 0
                PrimoNumeroChiamataLibero = 0
                FormNuovaChiamataNew.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, SIDHardware, SIDChiamataNew, PrimoNumeroChiamataLibero)
                ' A positive number after the dialog leads to an offer to continue editing the
                ' ticket just identified by SIDChiamataNew and PrimoNumeroChiamataLibero.
                If (PrimoNumeroChiamataLibero > 0) Then
                    RispostaUtente = MsgBox(My.Resources.Vuoi_completare_la_chiamata, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Apertura_ticket)
                    ' The edit dialog gets the new ticket's ID and number, two Nothing arguments
                    ' and the form's progress bar.
                    If (RispostaUtente = Windows.Forms.DialogResult.Yes) Then FormModificaChiamataNew.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDChiamataNew, PrimoNumeroChiamataLibero, Nothing, Nothing, ProgressBarCaricamentoDati)
                End If

            End If

        Else

            ' The first selected object's organization becomes the reference that every other
            ' selected object is compared against.
            PuntatoreOggetto = ListaSIDHardware.Item("0")
            SIDOrganizzazioneComune = PuntatoreOggetto.SIDOrganizzazione

            ' The loop checks every entry without stopping early. For example, organizations A, A,
            ' B set the flag when index 2 is reached.
            For NumeroRigaOggettoSelezionato = 0 To (ListaSIDHardware.Count - 1)
                PuntatoreOggetto = ListaSIDHardware.Item(NumeroRigaOggettoSelezionato.ToString)
                If (SIDOrganizzazioneComune <> PuntatoreOggetto.SIDOrganizzazione) Then VistoOrganizzazioneDiversa = True
            Next NumeroRigaOggettoSelezionato

            ' Mixed organizations stop the handler before any database call, showing only the
            ' error message.
            If (VistoOrganizzazioneDiversa = True) Then
                MsgBox(My.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni & ". " & My.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione & ".", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Apertura_ticket)
                Exit Sub
            End If

            ' The blocked check is made once, for the common organization. When it is blocked,
            ' nothing is opened and no message appears.
            If (SPNewStored.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazioneComune) = False) Then
                SPNewStored.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazioneComune)

                ' Only the first object with more than zero open tickets triggers the question,
                ' and the loop then stops. A count of -1 does not prompt and does not stop the
                ' scan.
                For NumeroRigaOggettoSelezionato = 0 To (ListaSIDHardware.Count - 1)
                    PuntatoreOggetto = ListaSIDHardware.Item(NumeroRigaOggettoSelezionato.ToString)
                    ChiamateGiàApertePerOggetto = SPNewStored.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
                    If (ChiamateGiàApertePerOggetto > 0) Then
                        RispostaUtente = MsgBox(My.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti & "! " & My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Apertura_ticket)
                        Exit For
                    End If
                Next NumeroRigaOggettoSelezionato

                ' Yes, either from the initial value or from the user's answer, opens one batch
                ' dialog for the whole ListaSIDHardware.
                If (RispostaUtente = Windows.Forms.DialogResult.Yes) Then
                    FormNuovaChiamataMultiplaNew.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ListaSIDHardware, ProgressBarCaricamentoDati)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes the object behind the first selected row only, whatever the number of selected rows.
    ''' </summary>
    Private Sub MenuStripHardwareElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareElimina.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware
        Dim HardwareEliminato As Boolean

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ' The form fields are set from the row Tag before the row refresh and the delete call that
        ' read them.
        SIDHardware = PuntatoreOggetto.SIDHardware
        SIDOrganizzazione = PuntatoreOggetto.SIDOrganizzazione
        AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows(0).Index)

        ' The structure pane is opened if its toolbar toggle is off, because the deletion runs
        ' through PuntatoreAsset.
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        ' The returned Boolean decides whether the grid row is removed below.
        HardwareEliminato = PuntatoreAsset.LanciaEliminaHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
        PuntatoreAsset.Focus()

        ' Only the selected row is removed from the grid; the list is not reloaded. When the
        ' delete reports False, the row stays.
        If (HardwareEliminato = True) Then GrigliaDatiVB.Rows.Remove(GrigliaDatiVB.SelectedRows(0))

        ' The wait cursor is reset only after the row removal, so it covers the whole delete
        ' operation.
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

    End Sub
#End Region

#Region "Gestione del Menu Principale"
#Region "Colonne"
    ''' <summary>
    ''' Wired to the Gestisci menu item. When the column dialog returns True, each grid column's
    ''' visibility is copied into TabellaHardwareInterno, saved and reloaded.
    ''' </summary>
    Private Sub MenuStripHardwareColonneMostra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareColonneGestisci.Click
        Dim NumeroColonna As Integer
        Dim IOSwTrovata As Boolean
        Dim FormModulo As New FormElencoGestioneColonne

        ' The dialog receives the grid itself, so it changes the Visible flags of the grid's
        ' columns directly.
        IOSwTrovata = FormModulo.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB)

        If (IOSwTrovata = True) Then
            For NumeroColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Looks up each entry by the grid column's Name, so grid column names must match
                ' the names TabellaHardwareInterno knows.
                TabellaHardwareInterno.ColonnaPerNome(GrigliaDatiVB.Columns(NumeroColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns(NumeroColonna).Visible
            Next

            ' The visibility settings are saved under an empty key argument.
            TabellaHardwareInterno.ScriviChiaveMostraColonne("")

            ' Reloads the grid asynchronously so it reflects the saved column choices.
            CaricaTabellaHardwareAsincrona()

        End If
    End Sub
#End Region

#Region "Controllo Remoto"
    ''' <summary>
    ''' Each built-in protocol handler creates a new OggettoControlloRemoto and sends it the
    ''' organization and hardware IDs from the first selected row's Tag, plus the connection
    ''' settings.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoTelnet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoTelnet.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware
        Dim OggettoControlloRemoto As New OggettoControlloRemoto

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag

        OggettoControlloRemoto.ConnettiHostTelnet(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern as the Telnet handler, calling the HTTP connection method.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoHTTP.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware
        Dim OggettoControlloRemoto As New OggettoControlloRemoto

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag

        OggettoControlloRemoto.ConnettiHostHTTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern, calling the HTTPS connection method.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoHTTPS.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware
        Dim OggettoControlloRemoto As New OggettoControlloRemoto

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag

        OggettoControlloRemoto.ConnettiHostHTTPS(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern, calling the FTP connection method.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoFTP.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware
        Dim OggettoControlloRemoto As New OggettoControlloRemoto

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag

        OggettoControlloRemoto.ConnettiHostFTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same pattern, calling the PING method.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoPING_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoPING.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware
        Dim OggettoControlloRemoto As New OggettoControlloRemoto

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        OggettoControlloRemoto.ConnettiHostPING(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Custom connection entries use shared objects from ModuloInizio.ArrayControlliRemoti_public
    ''' instead of new instances. The menu number minus one gives the array index, so Connessione01
    ''' uses index 0.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione01.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(0).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione02 uses array index 1.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione02.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(1).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione03 uses array index 2.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione03.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(2).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione04 uses array index 3.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione04.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(3).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione05 uses array index 4.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione05.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(4).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione06 uses array index 5.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione06.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(5).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione07 uses array index 6.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione07.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(6).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione08 uses array index 7.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione08.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(7).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione09 uses array index 8.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione09.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(8).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione10 uses array index 9.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione10.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(9).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione11 uses array index 10.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione11.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(10).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub

    ''' <summary>
    ''' Connessione12 uses array index 11, the highest index used by these handlers.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione12.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware

        PuntatoreOggetto = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(11).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDHardware)
    End Sub
#End Region
#End Region

#Region "Esecuzione al caricamento del form"
    Private Sub FormElencoHardwareEreditato250_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Localized texts are applied when the form loads, before the user can open any menu.
        GlobalizzaControlli()
    End Sub
#End Region

#Region "Globalizzazione della maschera"
    ''' <summary>
    ''' Declared Overloads, so it sits alongside the base form's GlobalizzaControlli. It sets the
    ''' window title and every menu caption from the resource strings.
    ''' </summary>
    Public Overloads Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_oggetti

        MenuStripHardwareProprietà.Text = My.Resources.Proprietà

        MenuStripHardwareTrova.Text = My.Resources.Trova
        MenuStripHardwareControlloRemoto.Text = My.Resources.Controllo_remoto
        MenuStripHardwareEsporta.Text = My.Resources.Esporta
        MenuStripHardwareEsportaOggetto.Text = My.Resources.Oggetto
        ' The three "save as" items (object export, query export and layout) share one resource
        ' string followed by an ellipsis, as do the two "send to" items.
        MenuStripHardwareEsportaOggettoSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripHardwareEsportaOggettoInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripHardwareEsportaQuery.Text = My.Resources.Query
        MenuStripHardwareEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        MenuStripHardwareEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripHardwareAggiorna.Text = My.Resources.Aggiorna
        MenuStripHardwareColonne.Text = My.Resources.Colonne
        MenuStripHardwareColonneGestisci.Text = My.Resources.Gestisci
        MenuStripHardwareLayout.Text = My.Resources.Layout
        MenuStripHardwareLayoutSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripHardwareLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripHardwareLayoutElimina.Text = My.Resources.Elimina_layout
        MenuStripHardwareTrasferisci.Text = My.Resources.Sposta
        MenuStripHardwareScarica.Text = My.Resources.Scarica
        MenuStripHardwareListaTrasferimenti.Text = My.Resources.Lista_trasferimenti
        MenuStripHardwareApriChiamata.Text = My.Resources.Apri_ticket
        MenuStripHardwareElimina.Text = My.Resources.Elimina

    End Sub
#End Region

End Class

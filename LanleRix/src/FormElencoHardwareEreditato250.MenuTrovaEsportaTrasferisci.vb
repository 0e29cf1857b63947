' Context-menu handlers for the hardware list grid: they apply or delete saved column layouts,
' open the properties dialog, locate the object in the structure tree, export the object or the
' list query as XML (saved or attached to an Outlook mail), reload the list, transfer or unload
' hardware and open the transfer history. Most handlers read the first selected row's Tag (a
' PuntatoreOggettoHardware), copy its identifiers into the form's SIDHardware and
' SIDOrganizzazione fields, refresh that row, and then act on those fields. Multi-row transfer and
' unload fill ListaSIDHardware from the selection and hand it to a log dialog. The full table is
' reloaded afterwards.
Imports System.Security.Cryptography
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports System.Net.Mail
Imports LanleRix.ModuliStampa
Imports LanleRix.Struttura

Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Helper used by the export and mail handlers for XML saving and the administrator check;
    ''' those handlers call it directly, so it must hold an instance before they run.
    ''' </summary>
    Dim ModuliComuni_internal As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' The count query and the two fallback query/count pairs go into the saved query file together
    ''' with StringaQuerySQL_internal; the mail attachment carries only the main query and this
    ''' count query.
    ''' </summary>
    Dim StringaCountSQL_internal As String
    Dim StringaCountSQLFallBackPrimoLivello_internal As String
    Dim StringaCountSQLFallBackSecondoLivello_internal As String
    Dim StringaQuerySQLFallBackPrimoLivello_internal As String
    Dim StringaQuerySQLFallBackSecondoLivello_internal As String

    ''' <summary>
    ''' The clicked layout menu item's text is the layout name. After confirmation, the layout's
    ''' column visibility and order are read, the header is rebuilt, and the data is reloaded.
    ''' </summary>
    Public Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim NomeLayout As String

        ' sender is a late-bound Object, so Text is resolved at run time and the call only works
        ' when the sender exposes that property, as a menu item does.
        NomeLayout = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            TabellaHardwareInterno.LeggiChiaveMostraColonne(NomeLayout)
            TabellaHardwareInterno.LeggiChiaveOrdineColonne(NomeLayout)
            ' The header is rebuilt before the reload so that the loaded rows land in the newly
            ' chosen columns and order.
            AggiungiTestataTabellaHardware()
            CaricaTabellaHardwareAsincrona()
        End If

    End Sub
    ''' <summary>
    ''' Deletes the named layout's subtree from the current user's layouts key and then rebuilds the
    ''' layouts submenu.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim NomeLayout As String

        Dim RegistroElenco As Microsoft.Win32.RegistryKey

        Dim ErroreEliminazione As Boolean = False

        NomeLayout = sender.text

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' The key is opened writable (second argument True) because DeleteSubKeyTree needs
            ' write access; OpenSubKey returns Nothing when the key does not exist.
            RegistroElenco = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
            If RegistroElenco IsNot Nothing Then
                Try
                    RegistroElenco.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    ' The flag is set only when DeleteSubKeyTree throws, for example when no
                    ' subkey has that name; it suppresses the success message and the submenu
                    ' rebuild.
                    ErroreEliminazione = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' The key is closed after both a successful and a failed deletion.
                RegistroElenco.Close()
            End If
            If Not ErroreEliminazione Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' The submenu is rebuilt so that the deleted layout no longer appears as an entry.
                CaricaSottomenuLayouts()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the modal edit dialog for the hardware currently held in SIDHardware, passing the
    ''' connection data, the grid and this form.
    ''' </summary>
    Private Sub MenuStripHardwareProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareProprietà.Click

        Dim FinestraMostraProprietàOggettoHardware As FormModificaHardware250

        FinestraMostraProprietàOggettoHardware = New FormModificaHardware250()

        ' Pending window messages are processed before the wait cursor is set, so the menu closes
        ' and repaints first.
        System.Windows.Forms.Application.DoEvents()

        ' The wait cursor stays on the main MDI window until ShowDialogConDati returns, when it is
        ' reset.
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        FinestraMostraProprietàOggettoHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDHardware, GrigliaDatiVB, Me)
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Finds the selected hardware in the structure tree: takes its identifiers from the row,
    ''' refreshes the row, makes the structure panel visible, checks for a matching connection node
    ''' and asks the tree to show the object.
    ''' </summary>
    Private Sub MenuStripHardwareTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrova.Click

        Dim NodoAlberoAsset As TreeNode
        Dim PrimoPassaggio As Boolean = False
        Dim RigaSelezionata As Integer
        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware

        ' SelectedRows.Item(0) requires at least one selected row; with several selected, only the
        ' first one is used.
        RigaSelezionata = GrigliaDatiVB.SelectedRows.Item(0).Index()

        PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag

        SIDHardware = PuntatoreOggettoHardware.SIDHardware
        SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione

        ' The row is refreshed before navigating so that the grid reflects the object's current
        ' data.
        AggiornaRigaTabellaHardware(RigaSelezionata)

        Try
            ' Nodes.Item(0) throws when the tree has no root nodes; the catch turns that into
            ' Nothing, which is reported below as no connection.
            NodoAlberoAsset = PuntatoreAsset.Albero.Nodes.Item(0)
        Catch ex As Exception
            NodoAlberoAsset = Nothing
        End Try
        ' The structure panel is shown first so that the tree can be focused and navigated even
        ' when it was hidden.
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset.Focus()
        If NodoAlberoAsset Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
        ' Each root node's Tag carries a server and database name; UCase makes the comparison
        ' case-insensitive, so "SRV01" matches "srv01". The loop does not stop early, and the flag
        ' is set if any root matches.
        For Each NodoAlberoAsset In PuntatoreAsset.Albero.Nodes
            If (UCase(NodoAlberoAsset.Tag.NomeServer) = UCase(NomeServer_internal)) And (UCase(NodoAlberoAsset.Tag.NomeDatabase) = UCase(NomeDataBase_internal)) Then
                PrimoPassaggio = True
            End If
        Next
        If PrimoPassaggio Then
            MdiParent.Cursor = Cursors.WaitCursor
            ' The area, site, building, floor, room and workstation identifiers are passed as the
            ' form currently holds them; this handler does not read them from the row.
            PuntatoreAsset.MostraHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            MdiParent.Cursor = Cursors.Default
        Else
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the selected row and saves the object as XML, using the SIDOrganizzazione and
    ''' SIDHardware the form currently holds; this handler does not read them from the selected
    ''' row's Tag.
    ''' </summary>
    Private Sub MenuStripHardwareSalvaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoSalva.Click

        Dim RigaSelezionata As Integer

        RigaSelezionata = GrigliaDatiVB.SelectedRows.Item(0).Index()
        AggiornaRigaTabellaHardware(RigaSelezionata)

        ModuliComuni_internal.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

    End Sub
    ''' <summary>
    ''' Writes the object to an XML file and opens a new Outlook mail with that file attached, for
    ''' the user to complete and send.
    ''' </summary>
    Private Sub MenuStripHardwareInviaOggettoA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoInviaA.Click

        Dim Outlook As Object
        Dim ItemOutlook As Object
        Dim StringaPercorsoFile As String = ""
        Dim StringaTitolo As String = ""
        Dim VersioneOutlook As Short
        Dim RigaSelezionata As Integer

        ' Outlook cannot be opened while the console runs with administrative privileges, so the
        ' handler stops here before any file is written.
        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        RigaSelezionata = GrigliaDatiVB.SelectedRows.Item(0).Index()
        AggiornaRigaTabellaHardware(RigaSelezionata)

        ' StringaTitolo goes in empty and is then used in the mail subject, alongside the path of
        ' the written attachment.
        StringaPercorsoFile = ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware, StringaTitolo)

        Try
            ' Late-bound COM automation: CreateObject throws when Outlook cannot be started, and
            ' the catch shows the system message to the user.
            Outlook = CreateObject("Outlook.application")
            VersioneOutlook = Val(Outlook.GetNameSpace("MAPI").Application.Version)
            ' Item type 0 is a mail item; in Attachments.Add the value 1 attaches the file by
            ' value, so the mail gets its own copy.
            ItemOutlook = Outlook.createitem(0)
            ItemOutlook.Subject = My.Resources.Invio_oggetto_hardware & ": " & StringaTitolo
            ItemOutlook.Attachments.Add(StringaPercorsoFile, 1)
            ' Display shows the draft to the user instead of sending it.
            ItemOutlook.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the list query through a dialog, together with its count query, both fallback
    ''' query/count pairs and the window title.
    ''' </summary>
    Private Sub MenuStripHardwareSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQuerySalva.Click

        Dim RigaSelezionata As Integer

        RigaSelezionata = GrigliaDatiVB.SelectedRows.Item(0).Index()
        AggiornaRigaTabellaHardware(RigaSelezionata)

        ModuliComuni_internal.SalvaQueryXMLConDialog250(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_HARDWARE, StringaQuerySQL_internal, StringaCountSQL_internal, StringaQuerySQLFallBackPrimoLivello_internal, StringaCountSQLFallBackPrimoLivello_internal, StringaQuerySQLFallBackSecondoLivello_internal, StringaCountSQLFallBackSecondoLivello_internal, "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

    End Sub
    ''' <summary>
    ''' Mails the list query as an XML attachment. Unlike the save handler, only the main query and
    ''' count query are written, with no fallback levels.
    ''' </summary>
    Private Sub MenuStripHardwareInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQueryInviaA.Click

        Dim Outlook As Object
        Dim ItemOutlook As Object
        Dim StringaPercorsoFile As String = ""
        Dim VersioneOutlook As Short
        Dim RigaSelezionata As Integer

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        RigaSelezionata = GrigliaDatiVB.SelectedRows.Item(0).Index()
        AggiornaRigaTabellaHardware(RigaSelezionata)

        StringaPercorsoFile = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail250(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_HARDWARE, StringaQuerySQL_internal, StringaCountSQL_internal, "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

        Try
            Outlook = CreateObject("Outlook.application")
            VersioneOutlook = Val(Outlook.GetNameSpace("MAPI").Application.Version)
            ItemOutlook = Outlook.createitem(0)
            ' The subject uses the window title, not an object description as in the object mail.
            ItemOutlook.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal
            ItemOutlook.Attachments.Add(StringaPercorsoFile, 1)
            ItemOutlook.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the whole table asynchronously with the current query.
    ''' </summary>
    Private Sub MenuStripHardwareAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareAggiorna.Click

        CaricaTabellaHardwareAsincrona()

    End Sub
    ''' <summary>
    ''' Transfers the selected hardware. A single row goes through the structure tree's own
    ''' transfer. Several rows must share one organization; the user then picks a target location
    ''' and a reason, and the log dialog moves them all.
    ''' </summary>
    Private Sub MenuStripHardwareTrasferisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrasferisci.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        Dim Contatore As Integer
        Dim NumeroRigheSelezionateAlbero As Integer
        Dim RichiestaUtente As Boolean
        Dim SIDOrganizzazioneBis As Guid
        Dim SIDAreaPartenza As Guid
        Dim SIDSitoPartenza As Guid
        Dim SIDBuildingPartenza As Guid
        Dim SIDPianoPartenza As Guid
        Dim SIDRoomPartenza As Guid
        Dim SIDPostazionePartenza As Guid
        Dim DialogSfogliaStruttura As FormTrasferimentiHardwareMultipliSfogliaStruttura
        Dim FinestraLogOperazioneMultipla As FormTrasferimentiHardwareMultipliLog250
        Dim ErroreOrganizzazione As Boolean = False
        Dim FinestraCausaleTrasferimento As FormTrasferimentiHardwareCausale
        Dim CausaleTrasferimento As String = ""

        DialogSfogliaStruttura = New FormTrasferimentiHardwareMultipliSfogliaStruttura()
        FinestraLogOperazioneMultipla = New FormTrasferimentiHardwareMultipliLog250()
        FinestraCausaleTrasferimento = New FormTrasferimentiHardwareCausale()

        NumeroRigheSelezionateAlbero = GrigliaDatiVB.SelectedRows.Count()

        ' The list is rebuilt on every call, keyed "0", "1", … by selection position, and each
        ' entry holds that row's Tag.
        ListaSIDHardware.Clear()
        For Contatore = 0 To NumeroRigheSelezionateAlbero - 1
            ListaSIDHardware.Add(Contatore.ToString, GrigliaDatiVB.SelectedRows.Item(Contatore).Tag)
        Next

        ' With one row selected, the form's SID fields are taken from it and the row is refreshed
        ' before and after the tree performs the transfer.
        If NumeroRigheSelezionateAlbero = 1 Then
            PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
            SIDHardware = PuntatoreOggettoHardware.SIDHardware
            SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione
            AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(0).Index())
            If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If
            System.Windows.Forms.Application.DoEvents()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            PuntatoreAsset.LanciaTrasferimentoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            PuntatoreAsset.Focus()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            ' The second refresh shows the object's new location once the transfer has finished.
            AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(0).Index())
        Else
            ' The first entry sets the reference organization. In the loop, three rows with
            ' organizations A, A, B raise the flag at the third row, the message is shown and
            ' nothing is transferred.
            PuntatoreOggettoHardware = ListaSIDHardware.Item("0")
            SIDOrganizzazioneBis = PuntatoreOggettoHardware.SIDOrganizzazione
            For Contatore = 0 To ListaSIDHardware.Count - 1
                PuntatoreOggettoHardware = ListaSIDHardware.Item(Contatore.ToString)
                If SIDOrganizzazioneBis <> PuntatoreOggettoHardware.SIDOrganizzazione Then
                    ErroreOrganizzazione = True
                End If
            Next
            If ErroreOrganizzazione Then
                MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_contemporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If
            ' The browse dialog starts from the shared organization. The location identifiers are
            ' read back after it closes and passed on as the target.
            DialogSfogliaStruttura.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneBis, SIDAreaPartenza, SIDSitoPartenza, SIDBuildingPartenza, SIDPianoPartenza, SIDRoomPartenza, SIDPostazionePartenza)
            ' A workstation still equal to GUID_NULLO after the dialog means no target was chosen,
            ' and the handler stops without asking for a reason.
            If SIDPostazionePartenza = GUID_NULLO Then
                Exit Sub
            End If
            ' The transfer only runs when the reason dialog returns OK; CausaleTrasferimento is
            ' then passed to the log dialog with the list and the target.
            RichiestaUtente = (FinestraCausaleTrasferimento.ShowDialogConDati(CausaleTrasferimento) = Windows.Forms.DialogResult.OK)
            If RichiestaUtente Then
                FinestraLogOperazioneMultipla.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ListaSIDHardware, SIDOrganizzazioneBis, SIDAreaPartenza, SIDSitoPartenza, SIDBuildingPartenza, SIDPianoPartenza, SIDRoomPartenza, SIDPostazionePartenza, CausaleTrasferimento, ProgressBarCaricamentoDati)
                ' The table is reloaded so that every moved row shows its new location.
                CaricaTabellaHardwareAsincrona()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Unloads the selected hardware. It follows the same single and multiple paths as the transfer
    ''' handler, but a multi-row unload asks for no target location.
    ''' </summary>
    Private Sub MenuStripHardwareScarica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareScarica.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        Dim Contatore As Integer
        Dim NumeroRigheSelezionateAlbero As Integer
        Dim RichiestaUtente As Boolean
        Dim SIDOrganizzazioneBis As Guid
        Dim FinestraLogOperazioneMultipla As FormTrasferimentiHardwareMultipliLog250
        Dim ErroreOrganizzazione As Boolean = False
        Dim FinestraCausaleTrasferimento As FormTrasferimentiHardwareCausale
        Dim CausaleTrasferimento As String = ""

        FinestraCausaleTrasferimento = New FormTrasferimentiHardwareCausale()
        FinestraLogOperazioneMultipla = New FormTrasferimentiHardwareMultipliLog250()

        NumeroRigheSelezionateAlbero = GrigliaDatiVB.SelectedRows.Count()

        ListaSIDHardware.Clear()
        For Contatore = 0 To NumeroRigheSelezionateAlbero - 1
            ListaSIDHardware.Add(Contatore.ToString, GrigliaDatiVB.SelectedRows.Item(Contatore).Tag)
        Next

        ' A single row is handed to the structure tree's unload action, with the row refreshed
        ' before and after it.
        If NumeroRigheSelezionateAlbero = 1 Then
            PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
            SIDHardware = PuntatoreOggettoHardware.SIDHardware
            SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione
            AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(0).Index())
            If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            PuntatoreAsset.LanciaScaricoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            PuntatoreAsset.Focus()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            AggiornaRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(0).Index())
        Else
            ' The same single-organization check as for transfers: any row whose organization
            ' differs from the first row's blocks the whole operation.
            PuntatoreOggettoHardware = ListaSIDHardware.Item("0")
            SIDOrganizzazioneBis = PuntatoreOggettoHardware.SIDOrganizzazione
            For Contatore = 0 To ListaSIDHardware.Count - 1
                PuntatoreOggettoHardware = ListaSIDHardware.Item(Contatore.ToString)
                If SIDOrganizzazioneBis <> PuntatoreOggettoHardware.SIDOrganizzazione Then
                    ErroreOrganizzazione = True
                End If
            Next
            If ErroreOrganizzazione Then
                MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_contemporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If
            RichiestaUtente = (FinestraCausaleTrasferimento.ShowDialogConDati(CausaleTrasferimento) = Windows.Forms.DialogResult.OK)
            If RichiestaUtente Then
                ' The target is fixed: GUID_SISTEMA for the five upper levels and
                ' GUID_POSTAZIONE_SCARICO_250 as the workstation, instead of a location chosen by
                ' the user.
                FinestraLogOperazioneMultipla.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, ListaSIDHardware, SIDOrganizzazioneBis, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_POSTAZIONE_SCARICO_250, CausaleTrasferimento, ProgressBarCaricamentoDati)
                CaricaTabellaHardwareAsincrona()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens a non-modal list of the transfer history for the selected object, filtered by its
    ''' organization and hardware identifiers and ordered by modification date.
    ''' </summary>
    Private Sub MenuStripHardwareListaTrasferimenti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareListaTrasferimenti.Click

        ' suser_sname is the SQL Server function that turns the stored operator security
        ' identifier into a login name for display.
        Dim StringaQuerySQL As String = "Select SIDOrganizzazione, SIDHardware, DataModifica," & _
        " SIDPostazioneDa, SIDPostazioneA, CausaleTrasferimento," & _
        " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica" & _
        " from StoricoTrasferimenti"

        ' The count query shares the WHERE clause but takes no ORDER BY, since ordering has no
        ' effect on a count.
        Dim StringaCountSQL As String = "Select count(*) as NumeroRecord" & _
        " from StoricoTrasferimenti"

        Dim StringaWhere As String
        Dim StringaOrderBy As String
        Dim StringaQuerySQLTotale As String
        Dim StringaCountSQLTotale As String
        Dim TitoloFinestraListaTrasferimentiHardware As String

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        Dim PuntatoreFinestraElencoTrasferimentiHardwareEreditato As FormElencoTrasferimentiHardwareEreditato

        PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
        SIDHardware = PuntatoreOggettoHardware.SIDHardware
        SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione

        ' This call must come before the title is built, because it fills
        ' Icone_internal.StringaHardwareCorrente, which the title reads.
        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

        ' Each GUID is written in its standard text form inside quotes, e.g. where
        ' SIDOrganizzazione = '…' and SIDHardware = '…', and the same clause is appended to both
        ' queries.
        StringaWhere = " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaWhere = StringaWhere & "  and SIDHardware = '" & SIDHardware.ToString & "'"

        StringaCountSQLTotale = StringaCountSQL & StringaWhere

        StringaOrderBy = " order by DataModifica"

        StringaQuerySQLTotale = StringaQuerySQL & StringaWhere & StringaOrderBy

        TitoloFinestraListaTrasferimentiHardware = My.Resources.Elenco_trasferimenti_per_oggetto & " " & Icone_internal.StringaHardwareCorrente

        PuntatoreFinestraElencoTrasferimentiHardwareEreditato = New FormElencoTrasferimentiHardwareEreditato
        ' The new window is made a child of this form's grandparent control, which serves as its
        ' MDI parent.
        PuntatoreFinestraElencoTrasferimentiHardwareEreditato.MdiParent = Me.Parent.Parent
        ' The rows are loaded asynchronously, and the window is focused, only when
        ' ShowNoDialogConDati returns True.
        If PuntatoreFinestraElencoTrasferimentiHardwareEreditato.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaCountSQLTotale, StringaQuerySQLTotale, ProgressBarCaricamentoDati, PuntatoreAsset, TitoloFinestraListaTrasferimentiHardware) Then  ' a questo punto visualizza elenco object (function)
            PuntatoreFinestraElencoTrasferimentiHardwareEreditato.CaricaTabellaTrasferimentiHardwareAsincrona()
            PuntatoreFinestraElencoTrasferimentiHardwareEreditato.Focus()
        End If

    End Sub

End Class
